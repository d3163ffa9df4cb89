Partial Class frmPLOTSY
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPLOTSY))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpGraph = New System.Windows.Forms.GroupBox()
        Me.butEditGraphType = New System.Windows.Forms.Button()
        Me.butSeries = New System.Windows.Forms.Button()
        Me.lstGraphTemplate = New System.Windows.Forms.ListBox()
        Me.mnuGraphTemplate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tscNewGraphTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscOpenGraphTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscEditGraphType = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscSeries = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscThemes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscDeleteGraphTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscSaveGraphTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.butNewGraphType = New System.Windows.Forms.Button()
        Me.butThemes = New System.Windows.Forms.Button()
        Me.grpScreenLayout = New System.Windows.Forms.GroupBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblOverlay = New System.Windows.Forms.Label()
        Me.cmbOverlayMode = New System.Windows.Forms.ComboBox()
        Me.chkScale = New System.Windows.Forms.CheckBox()
        Me.optOverlay = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbLayout = New System.Windows.Forms.ComboBox()
        Me.optFour = New System.Windows.Forms.RadioButton()
        Me.chkGraphOnly = New System.Windows.Forms.CheckBox()
        Me.optVert = New System.Windows.Forms.RadioButton()
        Me.optHorz = New System.Windows.Forms.RadioButton()
        Me.optSingle = New System.Windows.Forms.RadioButton()
        Me.grpRun = New System.Windows.Forms.GroupBox()
        Me.lstDataSource = New System.Windows.Forms.ListBox()
        Me.mnuDataSource = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tscOpenDataSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscImportData = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscViewDataSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscRenameDataSourceDescription = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscDeleteDataSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.picMain = New System.Windows.Forms.PictureBox()
        Me.sclPage = New System.Windows.Forms.VScrollBar()
        Me.diaPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
        Me.docPrint = New System.Drawing.Printing.PrintDocument()
        Me.diaPrint = New System.Windows.Forms.PrintDialog()
        Me.mnuToolStrip = New System.Windows.Forms.ToolStrip()
        Me.tsbOpenGraph = New System.Windows.Forms.ToolStripButton()
        Me.tsbSaveGraph = New System.Windows.Forms.ToolStripButton()
        Me.tsbImportData = New System.Windows.Forms.ToolStripButton()
        Me.tsbMonitorFolder = New System.Windows.Forms.ToolStripButton()
        Me.tbs1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPageSetup = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrintPreview = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.tbs2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbNewGraphType = New System.Windows.Forms.ToolStripButton()
        Me.tsbEditGraphType = New System.Windows.Forms.ToolStripButton()
        Me.tsbSeries = New System.Windows.Forms.ToolStripButton()
        Me.tsbThemes = New System.Windows.Forms.ToolStripButton()
        Me.tsbViewDataSource = New System.Windows.Forms.ToolStripButton()
        Me.tsbEditStyles = New System.Windows.Forms.ToolStripButton()
        Me.tbs3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.tmsFile1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmsFile2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmsFile3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmsFile4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmExportGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRecentFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelpIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelpSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmsHelp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mntHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelpContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.GraphFromClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSaveScreenLayoutDefaults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenDataSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenGraphTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMonitorFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmImportData = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSaveGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSaveGraphTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExportData = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPrintGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mntView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewToolbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.GraphToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNewGraphType = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEditGraphType = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeries = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmThemes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmViewDataSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEditStyles = New System.Windows.Forms.ToolStripMenuItem()
        Me.diaPageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.hlp = New System.Windows.Forms.HelpProvider()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tsmLoadGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.timStart = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpGraph.SuspendLayout()
        Me.mnuGraphTemplate.SuspendLayout()
        Me.grpScreenLayout.SuspendLayout()
        Me.grpRun.SuspendLayout()
        Me.mnuDataSource.SuspendLayout()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuToolStrip.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SplitContainer1.Panel2.Controls.Add(Me.picMain)
        Me.SplitContainer1.Panel2.Controls.Add(Me.sclPage)
        Me.SplitContainer1.Size = New System.Drawing.Size(1018, 582)
        Me.SplitContainer1.SplitterDistance = 258
        Me.SplitContainer1.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.grpGraph)
        Me.Panel1.Controls.Add(Me.grpScreenLayout)
        Me.Panel1.Controls.Add(Me.grpRun)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(258, 582)
        Me.Panel1.TabIndex = 2
        '
        'grpGraph
        '
        Me.grpGraph.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpGraph.Controls.Add(Me.butEditGraphType)
        Me.grpGraph.Controls.Add(Me.butSeries)
        Me.grpGraph.Controls.Add(Me.lstGraphTemplate)
        Me.grpGraph.Controls.Add(Me.butNewGraphType)
        Me.grpGraph.Controls.Add(Me.butThemes)
        Me.grpGraph.Location = New System.Drawing.Point(3, 185)
        Me.grpGraph.Name = "grpGraph"
        Me.grpGraph.Size = New System.Drawing.Size(251, 184)
        Me.grpGraph.TabIndex = 3
        Me.grpGraph.TabStop = False
        Me.grpGraph.Text = "Graph Template"
        '
        'butEditGraphType
        '
        Me.hlp.SetHelpKeyword(Me.butEditGraphType, "UsingPlotsy\SideBar.htm")
        Me.hlp.SetHelpNavigator(Me.butEditGraphType, System.Windows.Forms.HelpNavigator.Topic)
        Me.butEditGraphType.Image = CType(resources.GetObject("butEditGraphType.Image"), System.Drawing.Image)
        Me.butEditGraphType.Location = New System.Drawing.Point(157, 133)
        Me.butEditGraphType.Name = "butEditGraphType"
        Me.hlp.SetShowHelp(Me.butEditGraphType, True)
        Me.butEditGraphType.Size = New System.Drawing.Size(85, 45)
        Me.butEditGraphType.TabIndex = 28
        Me.butEditGraphType.Text = "Edit Graph Template"
        Me.butEditGraphType.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.butEditGraphType, "Edit Graph Template")
        Me.butEditGraphType.UseVisualStyleBackColor = True
        '
        'butSeries
        '
        Me.hlp.SetHelpKeyword(Me.butSeries, "UsingPlotsy\SideBar.htm")
        Me.hlp.SetHelpNavigator(Me.butSeries, System.Windows.Forms.HelpNavigator.Topic)
        Me.butSeries.Image = CType(resources.GetObject("butSeries.Image"), System.Drawing.Image)
        Me.butSeries.Location = New System.Drawing.Point(78, 133)
        Me.butSeries.Name = "butSeries"
        Me.hlp.SetShowHelp(Me.butSeries, True)
        Me.butSeries.Size = New System.Drawing.Size(76, 45)
        Me.butSeries.TabIndex = 27
        Me.butSeries.Text = "Select Series"
        Me.butSeries.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.butSeries, "Select Series")
        Me.butSeries.UseVisualStyleBackColor = True
        '
        'lstGraphTemplate
        '
        Me.lstGraphTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstGraphTemplate.ContextMenuStrip = Me.mnuGraphTemplate
        Me.lstGraphTemplate.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.hlp.SetHelpKeyword(Me.lstGraphTemplate, "UsingPlotsy\SideBar.htm")
        Me.hlp.SetHelpNavigator(Me.lstGraphTemplate, System.Windows.Forms.HelpNavigator.Topic)
        Me.lstGraphTemplate.Location = New System.Drawing.Point(7, 19)
        Me.lstGraphTemplate.Name = "lstGraphTemplate"
        Me.hlp.SetShowHelp(Me.lstGraphTemplate, True)
        Me.lstGraphTemplate.Size = New System.Drawing.Size(237, 108)
        Me.lstGraphTemplate.TabIndex = 26
        '
        'mnuGraphTemplate
        '
        Me.mnuGraphTemplate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscNewGraphTemplate, Me.tscOpenGraphTemplate, Me.tscEditGraphType, Me.tscSeries, Me.tscThemes, Me.tscDeleteGraphTemplate, Me.tscSaveGraphTemplate})
        Me.mnuGraphTemplate.Name = "ContextMenuStrip1"
        Me.mnuGraphTemplate.Size = New System.Drawing.Size(200, 158)
        Me.mnuGraphTemplate.Text = "Data Source Menu"
        '
        'tscNewGraphTemplate
        '
        Me.tscNewGraphTemplate.Image = CType(resources.GetObject("tscNewGraphTemplate.Image"), System.Drawing.Image)
        Me.tscNewGraphTemplate.Name = "tscNewGraphTemplate"
        Me.tscNewGraphTemplate.Size = New System.Drawing.Size(199, 22)
        Me.tscNewGraphTemplate.Text = "New Graph Template..."
        '
        'tscOpenGraphTemplate
        '
        Me.tscOpenGraphTemplate.Name = "tscOpenGraphTemplate"
        Me.tscOpenGraphTemplate.Size = New System.Drawing.Size(199, 22)
        Me.tscOpenGraphTemplate.Tag = "2"
        Me.tscOpenGraphTemplate.Text = "Open Graph Template..."
        '
        'tscEditGraphType
        '
        Me.tscEditGraphType.Image = CType(resources.GetObject("tscEditGraphType.Image"), System.Drawing.Image)
        Me.tscEditGraphType.Name = "tscEditGraphType"
        Me.tscEditGraphType.Size = New System.Drawing.Size(199, 22)
        Me.tscEditGraphType.Text = "Edit Graph Template..."
        '
        'tscSeries
        '
        Me.tscSeries.Image = CType(resources.GetObject("tscSeries.Image"), System.Drawing.Image)
        Me.tscSeries.Name = "tscSeries"
        Me.tscSeries.Size = New System.Drawing.Size(199, 22)
        Me.tscSeries.Text = "Select Series..."
        Me.tscSeries.ToolTipText = "Select Series"
        '
        'tscThemes
        '
        Me.tscThemes.Image = CType(resources.GetObject("tscThemes.Image"), System.Drawing.Image)
        Me.tscThemes.Name = "tscThemes"
        Me.tscThemes.Size = New System.Drawing.Size(199, 22)
        Me.tscThemes.Text = "Select Themes..."
        Me.tscThemes.ToolTipText = "Select Theme"
        '
        'tscDeleteGraphTemplate
        '
        Me.tscDeleteGraphTemplate.Image = CType(resources.GetObject("tscDeleteGraphTemplate.Image"), System.Drawing.Image)
        Me.tscDeleteGraphTemplate.Name = "tscDeleteGraphTemplate"
        Me.tscDeleteGraphTemplate.Size = New System.Drawing.Size(199, 22)
        Me.tscDeleteGraphTemplate.Text = "Delete Graph Template"
        '
        'tscSaveGraphTemplate
        '
        Me.tscSaveGraphTemplate.Image = CType(resources.GetObject("tscSaveGraphTemplate.Image"), System.Drawing.Image)
        Me.tscSaveGraphTemplate.Name = "tscSaveGraphTemplate"
        Me.tscSaveGraphTemplate.Size = New System.Drawing.Size(199, 22)
        Me.tscSaveGraphTemplate.Text = "Save Graph Template..."
        '
        'butNewGraphType
        '
        Me.butNewGraphType.Enabled = False
        Me.hlp.SetHelpKeyword(Me.butNewGraphType, "UsingPlotsy\SideBar.htm")
        Me.hlp.SetHelpNavigator(Me.butNewGraphType, System.Windows.Forms.HelpNavigator.Topic)
        Me.butNewGraphType.Image = CType(resources.GetObject("butNewGraphType.Image"), System.Drawing.Image)
        Me.butNewGraphType.Location = New System.Drawing.Point(6, 133)
        Me.butNewGraphType.Name = "butNewGraphType"
        Me.hlp.SetShowHelp(Me.butNewGraphType, True)
        Me.butNewGraphType.Size = New System.Drawing.Size(70, 45)
        Me.butNewGraphType.TabIndex = 1
        Me.butNewGraphType.Text = "New Graph"
        Me.butNewGraphType.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.butNewGraphType, "Create New Graph Template")
        Me.butNewGraphType.UseVisualStyleBackColor = True
        '
        'butThemes
        '
        Me.hlp.SetHelpKeyword(Me.butThemes, "UsingPlotsy\SideBar.htm")
        Me.hlp.SetHelpNavigator(Me.butThemes, System.Windows.Forms.HelpNavigator.Topic)
        Me.butThemes.Image = CType(resources.GetObject("butThemes.Image"), System.Drawing.Image)
        Me.butThemes.Location = New System.Drawing.Point(78, 133)
        Me.butThemes.Name = "butThemes"
        Me.hlp.SetShowHelp(Me.butThemes, True)
        Me.butThemes.Size = New System.Drawing.Size(76, 45)
        Me.butThemes.TabIndex = 29
        Me.butThemes.TabStop = False
        Me.butThemes.Text = "Select Themes"
        Me.butThemes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.butThemes, "Select Series")
        Me.butThemes.UseVisualStyleBackColor = True
        '
        'grpScreenLayout
        '
        Me.grpScreenLayout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpScreenLayout.Controls.Add(Me.lblInfo)
        Me.grpScreenLayout.Controls.Add(Me.lblOverlay)
        Me.grpScreenLayout.Controls.Add(Me.cmbOverlayMode)
        Me.grpScreenLayout.Controls.Add(Me.chkScale)
        Me.grpScreenLayout.Controls.Add(Me.optOverlay)
        Me.grpScreenLayout.Controls.Add(Me.Label2)
        Me.grpScreenLayout.Controls.Add(Me.cmbLayout)
        Me.grpScreenLayout.Controls.Add(Me.optFour)
        Me.grpScreenLayout.Controls.Add(Me.chkGraphOnly)
        Me.grpScreenLayout.Controls.Add(Me.optVert)
        Me.grpScreenLayout.Controls.Add(Me.optHorz)
        Me.grpScreenLayout.Controls.Add(Me.optSingle)
        Me.grpScreenLayout.Location = New System.Drawing.Point(3, 375)
        Me.grpScreenLayout.Name = "grpScreenLayout"
        Me.grpScreenLayout.Size = New System.Drawing.Size(252, 204)
        Me.grpScreenLayout.TabIndex = 4
        Me.grpScreenLayout.TabStop = False
        Me.grpScreenLayout.Text = "Screen Layout"
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.SystemColors.Info
        Me.lblInfo.Location = New System.Drawing.Point(7, 60)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(229, 35)
        Me.lblInfo.TabIndex = 6
        Me.lblInfo.Text = "Select multiple data sources to overlay graphs."
        '
        'lblOverlay
        '
        Me.lblOverlay.AutoSize = True
        Me.lblOverlay.Location = New System.Drawing.Point(6, 151)
        Me.lblOverlay.Name = "lblOverlay"
        Me.lblOverlay.Size = New System.Drawing.Size(85, 13)
        Me.lblOverlay.TabIndex = 31
        Me.lblOverlay.Text = "Overlay Method:"
        '
        'cmbOverlayMode
        '
        Me.cmbOverlayMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOverlayMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOverlayMode.FormattingEnabled = True
        Me.hlp.SetHelpKeyword(Me.cmbOverlayMode, "UsingPlotsy\SideBar-Advanced.htm")
        Me.hlp.SetHelpNavigator(Me.cmbOverlayMode, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbOverlayMode.Items.AddRange(New Object() {"Lighter", "Colours", "Line Types"})
        Me.cmbOverlayMode.Location = New System.Drawing.Point(91, 148)
        Me.cmbOverlayMode.Name = "cmbOverlayMode"
        Me.hlp.SetShowHelp(Me.cmbOverlayMode, True)
        Me.cmbOverlayMode.Size = New System.Drawing.Size(154, 21)
        Me.cmbOverlayMode.TabIndex = 9
        '
        'chkScale
        '
        Me.chkScale.AutoSize = True
        Me.hlp.SetHelpKeyword(Me.chkScale, "UsingPlotsy\SideBar-Advanced.htm")
        Me.hlp.SetHelpNavigator(Me.chkScale, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkScale.Location = New System.Drawing.Point(9, 120)
        Me.chkScale.Name = "chkScale"
        Me.hlp.SetShowHelp(Me.chkScale, True)
        Me.chkScale.Size = New System.Drawing.Size(199, 17)
        Me.chkScale.TabIndex = 8
        Me.chkScale.Text = "Force selected graphs to same scale"
        Me.chkScale.UseVisualStyleBackColor = True
        '
        'optOverlay
        '
        Me.optOverlay.Appearance = System.Windows.Forms.Appearance.Button
        Me.optOverlay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hlp.SetHelpKeyword(Me.optOverlay, "UsingPlotsy\SideBar-Advanced.htm")
        Me.hlp.SetHelpNavigator(Me.optOverlay, System.Windows.Forms.HelpNavigator.Topic)
        Me.optOverlay.Image = CType(resources.GetObject("optOverlay.Image"), System.Drawing.Image)
        Me.optOverlay.Location = New System.Drawing.Point(53, 19)
        Me.optOverlay.Name = "optOverlay"
        Me.hlp.SetShowHelp(Me.optOverlay, True)
        Me.optOverlay.Size = New System.Drawing.Size(45, 38)
        Me.optOverlay.TabIndex = 1
        Me.optOverlay.Tag = "5"
        Me.ToolTip.SetToolTip(Me.optOverlay, "Overlay Graphs")
        Me.optOverlay.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 178)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Page Layout:"
        '
        'cmbLayout
        '
        Me.cmbLayout.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLayout.FormattingEnabled = True
        Me.hlp.SetHelpKeyword(Me.cmbLayout, "UsingPlotsy\SideBar-Advanced.htm")
        Me.hlp.SetHelpNavigator(Me.cmbLayout, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbLayout.Location = New System.Drawing.Point(91, 175)
        Me.cmbLayout.Name = "cmbLayout"
        Me.hlp.SetShowHelp(Me.cmbLayout, True)
        Me.cmbLayout.Size = New System.Drawing.Size(153, 21)
        Me.cmbLayout.TabIndex = 10
        '
        'optFour
        '
        Me.optFour.Appearance = System.Windows.Forms.Appearance.Button
        Me.hlp.SetHelpKeyword(Me.optFour, "UsingPlotsy\SideBar-Advanced.htm")
        Me.hlp.SetHelpNavigator(Me.optFour, System.Windows.Forms.HelpNavigator.Topic)
        Me.optFour.Image = CType(resources.GetObject("optFour.Image"), System.Drawing.Image)
        Me.optFour.Location = New System.Drawing.Point(191, 18)
        Me.optFour.Name = "optFour"
        Me.hlp.SetShowHelp(Me.optFour, True)
        Me.optFour.Size = New System.Drawing.Size(45, 38)
        Me.optFour.TabIndex = 4
        Me.optFour.Tag = "4"
        Me.ToolTip.SetToolTip(Me.optFour, "Tilted")
        Me.optFour.UseVisualStyleBackColor = True
        '
        'chkGraphOnly
        '
        Me.chkGraphOnly.AutoSize = True
        Me.hlp.SetHelpKeyword(Me.chkGraphOnly, "UsingPlotsy\SideBar-Advanced.htm")
        Me.hlp.SetHelpNavigator(Me.chkGraphOnly, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkGraphOnly.Location = New System.Drawing.Point(9, 99)
        Me.chkGraphOnly.Name = "chkGraphOnly"
        Me.hlp.SetShowHelp(Me.chkGraphOnly, True)
        Me.chkGraphOnly.Size = New System.Drawing.Size(79, 17)
        Me.chkGraphOnly.TabIndex = 7
        Me.chkGraphOnly.Text = "Graph Only"
        Me.chkGraphOnly.UseVisualStyleBackColor = True
        '
        'optVert
        '
        Me.optVert.Appearance = System.Windows.Forms.Appearance.Button
        Me.hlp.SetHelpKeyword(Me.optVert, "UsingPlotsy\SideBar-Advanced.htm")
        Me.hlp.SetHelpNavigator(Me.optVert, System.Windows.Forms.HelpNavigator.Topic)
        Me.optVert.Image = CType(resources.GetObject("optVert.Image"), System.Drawing.Image)
        Me.optVert.Location = New System.Drawing.Point(145, 18)
        Me.optVert.Name = "optVert"
        Me.hlp.SetShowHelp(Me.optVert, True)
        Me.optVert.Size = New System.Drawing.Size(45, 38)
        Me.optVert.TabIndex = 3
        Me.optVert.Tag = "3"
        Me.ToolTip.SetToolTip(Me.optVert, "Tile Vertically")
        Me.optVert.UseVisualStyleBackColor = True
        '
        'optHorz
        '
        Me.optHorz.Appearance = System.Windows.Forms.Appearance.Button
        Me.hlp.SetHelpKeyword(Me.optHorz, "UsingPlotsy\SideBar-Advanced.htm")
        Me.hlp.SetHelpNavigator(Me.optHorz, System.Windows.Forms.HelpNavigator.Topic)
        Me.optHorz.Image = CType(resources.GetObject("optHorz.Image"), System.Drawing.Image)
        Me.optHorz.Location = New System.Drawing.Point(99, 18)
        Me.optHorz.Name = "optHorz"
        Me.hlp.SetShowHelp(Me.optHorz, True)
        Me.optHorz.Size = New System.Drawing.Size(45, 38)
        Me.optHorz.TabIndex = 2
        Me.optHorz.Tag = "2"
        Me.ToolTip.SetToolTip(Me.optHorz, "Tile Horizontally")
        Me.optHorz.UseVisualStyleBackColor = True
        '
        'optSingle
        '
        Me.optSingle.Appearance = System.Windows.Forms.Appearance.Button
        Me.optSingle.Checked = True
        Me.hlp.SetHelpKeyword(Me.optSingle, "UsingPlotsy\SideBar-Advanced.htm")
        Me.hlp.SetHelpNavigator(Me.optSingle, System.Windows.Forms.HelpNavigator.Topic)
        Me.optSingle.Image = CType(resources.GetObject("optSingle.Image"), System.Drawing.Image)
        Me.optSingle.Location = New System.Drawing.Point(7, 18)
        Me.optSingle.Name = "optSingle"
        Me.hlp.SetShowHelp(Me.optSingle, True)
        Me.optSingle.Size = New System.Drawing.Size(45, 39)
        Me.optSingle.TabIndex = 0
        Me.optSingle.TabStop = True
        Me.optSingle.Tag = "1"
        Me.ToolTip.SetToolTip(Me.optSingle, "Single Graph")
        Me.optSingle.UseVisualStyleBackColor = True
        '
        'grpRun
        '
        Me.grpRun.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRun.Controls.Add(Me.lstDataSource)
        Me.grpRun.Location = New System.Drawing.Point(3, 3)
        Me.grpRun.Name = "grpRun"
        Me.grpRun.Size = New System.Drawing.Size(251, 178)
        Me.grpRun.TabIndex = 0
        Me.grpRun.TabStop = False
        Me.grpRun.Text = "Data Source"
        '
        'lstDataSource
        '
        Me.lstDataSource.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDataSource.ContextMenuStrip = Me.mnuDataSource
        Me.lstDataSource.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.hlp.SetHelpKeyword(Me.lstDataSource, "UsingPlotsy\SideBar.htm")
        Me.hlp.SetHelpNavigator(Me.lstDataSource, System.Windows.Forms.HelpNavigator.Topic)
        Me.lstDataSource.Location = New System.Drawing.Point(6, 19)
        Me.lstDataSource.Name = "lstDataSource"
        Me.lstDataSource.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.hlp.SetShowHelp(Me.lstDataSource, True)
        Me.lstDataSource.Size = New System.Drawing.Size(237, 147)
        Me.lstDataSource.TabIndex = 0
        '
        'mnuDataSource
        '
        Me.mnuDataSource.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscOpenDataSource, Me.tscImportData, Me.tscViewDataSource, Me.tscRenameDataSourceDescription, Me.tscDeleteDataSource})
        Me.mnuDataSource.Name = "ContextMenuStrip1"
        Me.mnuDataSource.Size = New System.Drawing.Size(256, 114)
        Me.mnuDataSource.Text = "Data Source Menu"
        '
        'tscOpenDataSource
        '
        Me.tscOpenDataSource.Name = "tscOpenDataSource"
        Me.tscOpenDataSource.Size = New System.Drawing.Size(255, 22)
        Me.tscOpenDataSource.Tag = "1"
        Me.tscOpenDataSource.Text = "Open Data Source..."
        '
        'tscImportData
        '
        Me.tscImportData.Image = My.Resources.Resources.Import
        Me.tscImportData.Name = "tscImportData"
        Me.tscImportData.Size = New System.Drawing.Size(255, 22)
        Me.tscImportData.Text = "Import Data..."
        '
        'tscViewDataSource
        '
        Me.tscViewDataSource.Image = CType(resources.GetObject("tscViewDataSource.Image"), System.Drawing.Image)
        Me.tscViewDataSource.Name = "tscViewDataSource"
        Me.tscViewDataSource.Size = New System.Drawing.Size(255, 22)
        Me.tscViewDataSource.Text = "View Data Source..."
        '
        'tscRenameDataSourceDescription
        '
        Me.tscRenameDataSourceDescription.Image = CType(resources.GetObject("tscRenameDataSourceDescription.Image"), System.Drawing.Image)
        Me.tscRenameDataSourceDescription.Name = "tscRenameDataSourceDescription"
        Me.tscRenameDataSourceDescription.Size = New System.Drawing.Size(255, 22)
        Me.tscRenameDataSourceDescription.Text = "Rename Data Source Description..."
        '
        'tscDeleteDataSource
        '
        Me.tscDeleteDataSource.Image = CType(resources.GetObject("tscDeleteDataSource.Image"), System.Drawing.Image)
        Me.tscDeleteDataSource.Name = "tscDeleteDataSource"
        Me.tscDeleteDataSource.Size = New System.Drawing.Size(255, 22)
        Me.tscDeleteDataSource.Text = "Delete Data Source..."
        '
        'picMain
        '
        Me.picMain.BackColor = System.Drawing.SystemColors.Control
        Me.picMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMain.ErrorImage = Nothing
        Me.picMain.Location = New System.Drawing.Point(0, 0)
        Me.picMain.Name = "picMain"
        Me.picMain.Size = New System.Drawing.Size(738, 582)
        Me.picMain.TabIndex = 0
        Me.picMain.TabStop = False
        '
        'sclPage
        '
        Me.sclPage.Dock = System.Windows.Forms.DockStyle.Right
        Me.sclPage.Enabled = False
        Me.sclPage.LargeChange = 1
        Me.sclPage.Location = New System.Drawing.Point(738, 0)
        Me.sclPage.Maximum = 0
        Me.sclPage.Name = "sclPage"
        Me.sclPage.Size = New System.Drawing.Size(18, 582)
        Me.sclPage.TabIndex = 1
        '
        'diaPrintPreview
        '
        Me.diaPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.diaPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.diaPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.diaPrintPreview.Document = Me.docPrint
        Me.diaPrintPreview.Enabled = True
        Me.diaPrintPreview.Icon = CType(resources.GetObject("diaPrintPreview.Icon"), System.Drawing.Icon)
        Me.diaPrintPreview.Name = "PrintPreviewDialog1"
        Me.diaPrintPreview.UseAntiAlias = True
        Me.diaPrintPreview.Visible = False
        '
        'diaPrint
        '
        Me.diaPrint.Document = Me.docPrint
        Me.diaPrint.UseEXDialog = True
        '
        'mnuToolStrip
        '
        Me.mnuToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.hlp.SetHelpKeyword(Me.mnuToolStrip, "UsingPlotsy\Toolbar.htm")
        Me.hlp.SetHelpNavigator(Me.mnuToolStrip, System.Windows.Forms.HelpNavigator.Topic)
        Me.mnuToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOpenGraph, Me.tsbSaveGraph, Me.tsbImportData, Me.tsbMonitorFolder, Me.tbs1, Me.tsbPageSetup, Me.tsbPrint, Me.tsbPrintPreview, Me.tsbCopy, Me.tbs2, Me.tsbNewGraphType, Me.tsbEditGraphType, Me.tsbSeries, Me.tsbThemes, Me.tsbViewDataSource, Me.tsbEditStyles, Me.tbs3, Me.tsbHelp})
        Me.mnuToolStrip.Location = New System.Drawing.Point(3, 24)
        Me.mnuToolStrip.Name = "mnuToolStrip"
        Me.hlp.SetShowHelp(Me.mnuToolStrip, True)
        Me.mnuToolStrip.Size = New System.Drawing.Size(375, 25)
        Me.mnuToolStrip.TabIndex = 4
        Me.mnuToolStrip.Text = "ToolStrip1"
        '
        'tsbOpenGraph
        '
        Me.tsbOpenGraph.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenGraph.Image = CType(resources.GetObject("tsbOpenGraph.Image"), System.Drawing.Image)
        Me.tsbOpenGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenGraph.Name = "tsbOpenGraph"
        Me.tsbOpenGraph.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpenGraph.Tag = "0"
        Me.tsbOpenGraph.Text = "Open Graph"
        Me.tsbOpenGraph.ToolTipText = "Open Graph or Data Source"
        '
        'tsbSaveGraph
        '
        Me.tsbSaveGraph.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSaveGraph.Image = CType(resources.GetObject("tsbSaveGraph.Image"), System.Drawing.Image)
        Me.tsbSaveGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveGraph.Name = "tsbSaveGraph"
        Me.tsbSaveGraph.Size = New System.Drawing.Size(23, 22)
        Me.tsbSaveGraph.Text = "Save Graph"
        '
        'tsbImportData
        '
        Me.tsbImportData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbImportData.Image = My.Resources.Resources.Import
        Me.tsbImportData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbImportData.Name = "tsbImportData"
        Me.tsbImportData.Size = New System.Drawing.Size(23, 22)
        Me.tsbImportData.Text = "Import Data"
        '
        'tsbMonitorFolder
        '
        Me.tsbMonitorFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMonitorFolder.Image = CType(resources.GetObject("tsbMonitorFolder.Image"), System.Drawing.Image)
        Me.tsbMonitorFolder.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsbMonitorFolder.Name = "tsbMonitorFolder"
        Me.tsbMonitorFolder.Size = New System.Drawing.Size(23, 22)
        Me.tsbMonitorFolder.Text = "Monitor Folder"
        '
        'tbs1
        '
        Me.tbs1.Name = "tbs1"
        Me.tbs1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbPageSetup
        '
        Me.tsbPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPageSetup.Image = CType(resources.GetObject("tsbPageSetup.Image"), System.Drawing.Image)
        Me.tsbPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPageSetup.Name = "tsbPageSetup"
        Me.tsbPageSetup.Size = New System.Drawing.Size(23, 22)
        Me.tsbPageSetup.Text = "Page Setup"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrint.Text = "Print Graph"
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
        'tsbCopy
        '
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopy.Image = CType(resources.GetObject("tsbCopy.Image"), System.Drawing.Image)
        Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(23, 22)
        Me.tsbCopy.Text = "&Copy Graph Image"
        '
        'tbs2
        '
        Me.tbs2.Name = "tbs2"
        Me.tbs2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbNewGraphType
        '
        Me.tsbNewGraphType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNewGraphType.Enabled = False
        Me.tsbNewGraphType.Image = CType(resources.GetObject("tsbNewGraphType.Image"), System.Drawing.Image)
        Me.tsbNewGraphType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNewGraphType.Name = "tsbNewGraphType"
        Me.tsbNewGraphType.Size = New System.Drawing.Size(23, 22)
        Me.tsbNewGraphType.Text = "New Graph"
        '
        'tsbEditGraphType
        '
        Me.tsbEditGraphType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEditGraphType.Enabled = False
        Me.tsbEditGraphType.Image = CType(resources.GetObject("tsbEditGraphType.Image"), System.Drawing.Image)
        Me.tsbEditGraphType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditGraphType.Name = "tsbEditGraphType"
        Me.tsbEditGraphType.Size = New System.Drawing.Size(23, 22)
        Me.tsbEditGraphType.Text = "Edit Graph"
        '
        'tsbSeries
        '
        Me.tsbSeries.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSeries.Enabled = False
        Me.tsbSeries.Image = CType(resources.GetObject("tsbSeries.Image"), System.Drawing.Image)
        Me.tsbSeries.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSeries.Name = "tsbSeries"
        Me.tsbSeries.Size = New System.Drawing.Size(23, 22)
        Me.tsbSeries.Text = "Select Series"
        '
        'tsbThemes
        '
        Me.tsbThemes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbThemes.Enabled = False
        Me.tsbThemes.Image = CType(resources.GetObject("tsbThemes.Image"), System.Drawing.Image)
        Me.tsbThemes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbThemes.Name = "tsbThemes"
        Me.tsbThemes.Size = New System.Drawing.Size(23, 22)
        Me.tsbThemes.Text = "Select Theme"
        '
        'tsbViewDataSource
        '
        Me.tsbViewDataSource.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbViewDataSource.Enabled = False
        Me.tsbViewDataSource.Image = CType(resources.GetObject("tsbViewDataSource.Image"), System.Drawing.Image)
        Me.tsbViewDataSource.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbViewDataSource.Name = "tsbViewDataSource"
        Me.tsbViewDataSource.Size = New System.Drawing.Size(23, 22)
        Me.tsbViewDataSource.Text = "View Data Source"
        '
        'tsbEditStyles
        '
        Me.tsbEditStyles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEditStyles.Image = CType(resources.GetObject("tsbEditStyles.Image"), System.Drawing.Image)
        Me.tsbEditStyles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditStyles.Name = "tsbEditStyles"
        Me.tsbEditStyles.Size = New System.Drawing.Size(23, 22)
        Me.tsbEditStyles.Text = "Edit Styles"
        '
        'tbs3
        '
        Me.tbs3.Name = "tbs3"
        Me.tbs3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbHelp
        '
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(23, 22)
        Me.tsbHelp.Text = "He&lp"
        '
        'tmsFile1
        '
        Me.tmsFile1.Name = "tmsFile1"
        Me.tmsFile1.Size = New System.Drawing.Size(196, 6)
        '
        'tmsFile2
        '
        Me.tmsFile2.Name = "tmsFile2"
        Me.tmsFile2.Size = New System.Drawing.Size(196, 6)
        '
        'tmsFile3
        '
        Me.tmsFile3.Name = "tmsFile3"
        Me.tmsFile3.Size = New System.Drawing.Size(196, 6)
        '
        'tmsFile4
        '
        Me.tmsFile4.Name = "tmsFile4"
        Me.tmsFile4.Size = New System.Drawing.Size(196, 6)
        '
        'tsmExportGraph
        '
        Me.tsmExportGraph.Name = "tsmExportGraph"
        Me.tsmExportGraph.Size = New System.Drawing.Size(199, 22)
        Me.tsmExportGraph.Text = "Export Graph..."
        '
        'tsmRecentFiles
        '
        Me.tsmRecentFiles.Name = "tsmRecentFiles"
        Me.tsmRecentFiles.Size = New System.Drawing.Size(199, 22)
        Me.tsmRecentFiles.Text = "Recent Files"
        '
        'tsmHelpIndex
        '
        Me.tsmHelpIndex.Name = "tsmHelpIndex"
        Me.tsmHelpIndex.Size = New System.Drawing.Size(122, 22)
        Me.tsmHelpIndex.Text = "&Index"
        '
        'tsmExit
        '
        Me.tsmExit.Name = "tsmExit"
        Me.tsmExit.Size = New System.Drawing.Size(199, 22)
        Me.tsmExit.Text = "E&xit"
        '
        'tsmHelpSearch
        '
        Me.tsmHelpSearch.Name = "tsmHelpSearch"
        Me.tsmHelpSearch.Size = New System.Drawing.Size(122, 22)
        Me.tsmHelpSearch.Text = "&Search"
        '
        'tmsHelp1
        '
        Me.tmsHelp1.Name = "tmsHelp1"
        Me.tmsHelp1.Size = New System.Drawing.Size(119, 6)
        '
        'mntHelp
        '
        Me.mntHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmHelpContents, Me.tsmHelpIndex, Me.tsmHelpSearch, Me.tmsHelp1, Me.tsmAbout})
        Me.mntHelp.Name = "mntHelp"
        Me.mntHelp.Size = New System.Drawing.Size(44, 20)
        Me.mntHelp.Text = "&Help"
        '
        'tsmHelpContents
        '
        Me.tsmHelpContents.Image = CType(resources.GetObject("tsmHelpContents.Image"), System.Drawing.Image)
        Me.tsmHelpContents.Name = "tsmHelpContents"
        Me.tsmHelpContents.Size = New System.Drawing.Size(122, 22)
        Me.tsmHelpContents.Text = "&Contents"
        '
        'tsmAbout
        '
        Me.tsmAbout.Name = "tsmAbout"
        Me.tsmAbout.Size = New System.Drawing.Size(122, 22)
        Me.tsmAbout.Text = "&About"
        '
        'mntEdit
        '
        Me.mntEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopy, Me.GraphFromClipboardToolStripMenuItem, Me.tsmSaveScreenLayoutDefaults})
        Me.mntEdit.Name = "mntEdit"
        Me.mntEdit.Size = New System.Drawing.Size(39, 20)
        Me.mntEdit.Text = "&Edit"
        '
        'tsmCopy
        '
        Me.tsmCopy.Image = CType(resources.GetObject("tsmCopy.Image"), System.Drawing.Image)
        Me.tsmCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmCopy.Name = "tsmCopy"
        Me.tsmCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmCopy.Size = New System.Drawing.Size(221, 22)
        Me.tsmCopy.Text = "&Copy Graph Image"
        '
        'GraphFromClipboardToolStripMenuItem
        '
        Me.GraphFromClipboardToolStripMenuItem.Name = "GraphFromClipboardToolStripMenuItem"
        Me.GraphFromClipboardToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.GraphFromClipboardToolStripMenuItem.Text = "Paste as new Data Source..."
        '
        'tsmSaveScreenLayoutDefaults
        '
        Me.tsmSaveScreenLayoutDefaults.Name = "tsmSaveScreenLayoutDefaults"
        Me.tsmSaveScreenLayoutDefaults.Size = New System.Drawing.Size(221, 22)
        Me.tsmSaveScreenLayoutDefaults.Text = "Save Screen Layout Defaults"
        '
        'mntFile
        '
        Me.mntFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenGraph, Me.tsmOpenDataSource, Me.tsmOpenGraphTemplate, Me.tsmMonitorFolder, Me.tsmImportData, Me.tmsFile1, Me.tsmSaveGraph, Me.tsmSaveGraphTemplate, Me.tsmExportGraph, Me.tsmExportData, Me.tmsFile2, Me.tsmPageSetup, Me.tsmPrintGraph, Me.tsmPrintPreview, Me.tmsFile3, Me.tsmRecentFiles, Me.tmsFile4, Me.tsmExit})
        Me.mntFile.Name = "mntFile"
        Me.mntFile.Size = New System.Drawing.Size(37, 20)
        Me.mntFile.Text = "&File"
        '
        'tsmOpenGraph
        '
        Me.tsmOpenGraph.Image = CType(resources.GetObject("tsmOpenGraph.Image"), System.Drawing.Image)
        Me.tsmOpenGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmOpenGraph.Name = "tsmOpenGraph"
        Me.tsmOpenGraph.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.tsmOpenGraph.Size = New System.Drawing.Size(199, 22)
        Me.tsmOpenGraph.Tag = "0"
        Me.tsmOpenGraph.Text = "&Open Graph..."
        '
        'tsmOpenDataSource
        '
        Me.tsmOpenDataSource.Name = "tsmOpenDataSource"
        Me.tsmOpenDataSource.Size = New System.Drawing.Size(199, 22)
        Me.tsmOpenDataSource.Tag = "1"
        Me.tsmOpenDataSource.Text = "Open Data Source..."
        '
        'tsmOpenGraphTemplate
        '
        Me.tsmOpenGraphTemplate.Name = "tsmOpenGraphTemplate"
        Me.tsmOpenGraphTemplate.Size = New System.Drawing.Size(199, 22)
        Me.tsmOpenGraphTemplate.Tag = "2"
        Me.tsmOpenGraphTemplate.Text = "Open Graph Template..."
        '
        'tsmMonitorFolder
        '
        Me.tsmMonitorFolder.Image = CType(resources.GetObject("tsmMonitorFolder.Image"), System.Drawing.Image)
        Me.tsmMonitorFolder.Name = "tsmMonitorFolder"
        Me.tsmMonitorFolder.Size = New System.Drawing.Size(199, 22)
        Me.tsmMonitorFolder.Text = "Monitor Folder"
        '
        'tsmImportData
        '
        Me.tsmImportData.Image = My.Resources.Resources.Import
        Me.tsmImportData.Name = "tsmImportData"
        Me.tsmImportData.Size = New System.Drawing.Size(199, 22)
        Me.tsmImportData.Text = "Import Data"
        '
        'tsmSaveGraph
        '
        Me.tsmSaveGraph.Image = CType(resources.GetObject("tsmSaveGraph.Image"), System.Drawing.Image)
        Me.tsmSaveGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmSaveGraph.Name = "tsmSaveGraph"
        Me.tsmSaveGraph.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.tsmSaveGraph.Size = New System.Drawing.Size(199, 22)
        Me.tsmSaveGraph.Text = "&Save Graph..."
        '
        'tsmSaveGraphTemplate
        '
        Me.tsmSaveGraphTemplate.Image = CType(resources.GetObject("tsmSaveGraphTemplate.Image"), System.Drawing.Image)
        Me.tsmSaveGraphTemplate.Name = "tsmSaveGraphTemplate"
        Me.tsmSaveGraphTemplate.Size = New System.Drawing.Size(199, 22)
        Me.tsmSaveGraphTemplate.Text = "Save Graph Template..."
        '
        'tsmExportData
        '
        Me.tsmExportData.Name = "tsmExportData"
        Me.tsmExportData.Size = New System.Drawing.Size(199, 22)
        Me.tsmExportData.Text = "Export ASCII..."
        '
        'tsmPageSetup
        '
        Me.tsmPageSetup.Image = CType(resources.GetObject("tsmPageSetup.Image"), System.Drawing.Image)
        Me.tsmPageSetup.Name = "tsmPageSetup"
        Me.tsmPageSetup.Size = New System.Drawing.Size(199, 22)
        Me.tsmPageSetup.Text = "Page Setup..."
        '
        'tsmPrintGraph
        '
        Me.tsmPrintGraph.Image = CType(resources.GetObject("tsmPrintGraph.Image"), System.Drawing.Image)
        Me.tsmPrintGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmPrintGraph.Name = "tsmPrintGraph"
        Me.tsmPrintGraph.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.tsmPrintGraph.Size = New System.Drawing.Size(199, 22)
        Me.tsmPrintGraph.Text = "&Print Graph..."
        '
        'tsmPrintPreview
        '
        Me.tsmPrintPreview.Image = CType(resources.GetObject("tsmPrintPreview.Image"), System.Drawing.Image)
        Me.tsmPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmPrintPreview.Name = "tsmPrintPreview"
        Me.tsmPrintPreview.Size = New System.Drawing.Size(199, 22)
        Me.tsmPrintPreview.Text = "Print Pre&view..."
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1018, 582)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1018, 631)
        Me.ToolStripContainer1.TabIndex = 5
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.mnuMain)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.mnuToolStrip)
        '
        'mnuMain
        '
        Me.mnuMain.Dock = System.Windows.Forms.DockStyle.None
        Me.mnuMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.hlp.SetHelpKeyword(Me.mnuMain, "UsingPlotsy\menu.htm")
        Me.hlp.SetHelpNavigator(Me.mnuMain, System.Windows.Forms.HelpNavigator.Topic)
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntFile, Me.mntEdit, Me.mntView, Me.GraphToolStripMenuItem, Me.mntHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.hlp.SetShowHelp(Me.mnuMain, True)
        Me.mnuMain.Size = New System.Drawing.Size(1018, 24)
        Me.mnuMain.TabIndex = 5
        '
        'mntView
        '
        Me.mntView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewToolbar})
        Me.mntView.Name = "mntView"
        Me.mntView.Size = New System.Drawing.Size(44, 20)
        Me.mntView.Text = "View"
        '
        'mnuViewToolbar
        '
        Me.mnuViewToolbar.Checked = True
        Me.mnuViewToolbar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewToolbar.Name = "mnuViewToolbar"
        Me.mnuViewToolbar.Size = New System.Drawing.Size(114, 22)
        Me.mnuViewToolbar.Text = "Toolbar"
        '
        'GraphToolStripMenuItem
        '
        Me.GraphToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmNewGraphType, Me.tsmEditGraphType, Me.tsmSeries, Me.tsmThemes, Me.tsmViewDataSource, Me.tsmEditStyles})
        Me.GraphToolStripMenuItem.Name = "GraphToolStripMenuItem"
        Me.GraphToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.GraphToolStripMenuItem.Text = "Graph"
        '
        'tsmNewGraphType
        '
        Me.tsmNewGraphType.Enabled = False
        Me.tsmNewGraphType.Image = CType(resources.GetObject("tsmNewGraphType.Image"), System.Drawing.Image)
        Me.tsmNewGraphType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmNewGraphType.Name = "tsmNewGraphType"
        Me.tsmNewGraphType.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.tsmNewGraphType.Size = New System.Drawing.Size(185, 22)
        Me.tsmNewGraphType.Text = "New Graph..."
        '
        'tsmEditGraphType
        '
        Me.tsmEditGraphType.Enabled = False
        Me.tsmEditGraphType.Image = CType(resources.GetObject("tsmEditGraphType.Image"), System.Drawing.Image)
        Me.tsmEditGraphType.Name = "tsmEditGraphType"
        Me.tsmEditGraphType.Size = New System.Drawing.Size(185, 22)
        Me.tsmEditGraphType.Text = "Edit Graph..."
        '
        'tsmSeries
        '
        Me.tsmSeries.Enabled = False
        Me.tsmSeries.Image = CType(resources.GetObject("tsmSeries.Image"), System.Drawing.Image)
        Me.tsmSeries.Name = "tsmSeries"
        Me.tsmSeries.Size = New System.Drawing.Size(185, 22)
        Me.tsmSeries.Text = "Select Series..."
        Me.tsmSeries.ToolTipText = "Select Series"
        '
        'tsmThemes
        '
        Me.tsmThemes.Enabled = False
        Me.tsmThemes.Image = CType(resources.GetObject("tsmThemes.Image"), System.Drawing.Image)
        Me.tsmThemes.Name = "tsmThemes"
        Me.tsmThemes.Size = New System.Drawing.Size(185, 22)
        Me.tsmThemes.Text = "Select Theme..."
        Me.tsmThemes.ToolTipText = "Select Theme"
        '
        'tsmViewDataSource
        '
        Me.tsmViewDataSource.Enabled = False
        Me.tsmViewDataSource.Image = CType(resources.GetObject("tsmViewDataSource.Image"), System.Drawing.Image)
        Me.tsmViewDataSource.Name = "tsmViewDataSource"
        Me.tsmViewDataSource.Size = New System.Drawing.Size(185, 22)
        Me.tsmViewDataSource.Text = "View Data Source..."
        '
        'tsmEditStyles
        '
        Me.tsmEditStyles.Image = CType(resources.GetObject("tsmEditStyles.Image"), System.Drawing.Image)
        Me.tsmEditStyles.Name = "tsmEditStyles"
        Me.tsmEditStyles.Size = New System.Drawing.Size(185, 22)
        Me.tsmEditStyles.Text = "Edit Styles..."
        '
        'diaPageSetup
        '
        Me.diaPageSetup.Document = Me.docPrint
        '
        'hlp
        '
        Me.hlp.HelpNamespace = ""
        '
        'tsmLoadGraph
        '
        Me.tsmLoadGraph.Enabled = False
        Me.tsmLoadGraph.Image = CType(resources.GetObject("tsmLoadGraph.Image"), System.Drawing.Image)
        Me.tsmLoadGraph.Name = "tsmLoadGraph"
        Me.tsmLoadGraph.Size = New System.Drawing.Size(216, 22)
        Me.tsmLoadGraph.Text = "Load Graph Type..."
        '
        'frmPLOTSY
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1018, 631)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPLOTSY"
        Me.Text = "Plotsy"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.grpGraph.ResumeLayout(False)
        Me.mnuGraphTemplate.ResumeLayout(False)
        Me.grpScreenLayout.ResumeLayout(False)
        Me.grpScreenLayout.PerformLayout()
        Me.grpRun.ResumeLayout(False)
        Me.mnuDataSource.ResumeLayout(False)
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuToolStrip.ResumeLayout(False)
        Me.mnuToolStrip.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
