<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBatch))
        Me.prgPercent = New System.Windows.Forms.ProgressBar()
        Me.lstRegime = New System.Windows.Forms.ListBox()
        Me.lstECO = New System.Windows.Forms.ListBox()
        Me.cmdLoadEco = New System.Windows.Forms.Button()
        Me.grpECO = New System.Windows.Forms.GroupBox()
        Me.cmdClearEco = New System.Windows.Forms.Button()
        Me.optECOoff = New System.Windows.Forms.RadioButton()
        Me.optECOon = New System.Windows.Forms.RadioButton()
        Me.grpRGM = New System.Windows.Forms.GroupBox()
        Me.cmdRgmClear = New System.Windows.Forms.Button()
        Me.cmdRgmDelete = New System.Windows.Forms.Button()
        Me.cmdAddRgm = New System.Windows.Forms.Button()
        Me.cmdRgmDown = New System.Windows.Forms.Button()
        Me.cmdRgmUp = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblRuns = New System.Windows.Forms.Label()
        Me.cmdBatch = New System.Windows.Forms.Button()
        Me.chkReportShort = New System.Windows.Forms.CheckBox()
        Me.chkReportLong = New System.Windows.Forms.CheckBox()
        Me.cmdPath = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkProdDetails = New System.Windows.Forms.CheckBox()
        Me.chkActCols = New System.Windows.Forms.CheckBox()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.chkProdCols = New System.Windows.Forms.CheckBox()
        Me.chkFormatComma = New System.Windows.Forms.CheckBox()
        Me.lblRunID = New System.Windows.Forms.Label()
        Me.txtRunID = New System.Windows.Forms.TextBox()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.grpHarvestAge = New System.Windows.Forms.GroupBox()
        Me.chkAge = New System.Windows.Forms.CheckedListBox()
        Me.mncListBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.diaFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkProduct = New System.Windows.Forms.CheckedListBox()
        Me.grpProducts = New System.Windows.Forms.GroupBox()
        Me.chkProdFirst = New System.Windows.Forms.CheckBox()
        Me.txtPreview = New System.Windows.Forms.TextBox()
        Me.lblPreview = New System.Windows.Forms.Label()
        Me.grpSettings = New System.Windows.Forms.GroupBox()
        Me.cmdSetAdd = New System.Windows.Forms.Button()
        Me.cmdSetEdit = New System.Windows.Forms.Button()
        Me.lstSettings = New System.Windows.Forms.CheckedListBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSlope = New System.Windows.Forms.TextBox()
        Me.cmbBEC = New System.Windows.Forms.ComboBox()
        Me.cmbDistrict = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpLocation = New System.Windows.Forms.GroupBox()
        Me.txtOAF2 = New System.Windows.Forms.TextBox()
        Me.lblOAF2 = New System.Windows.Forms.Label()
        Me.txtOAF1 = New System.Windows.Forms.TextBox()
        Me.lblOAF1 = New System.Windows.Forms.Label()
        Me.grpECO.SuspendLayout()
        Me.grpRGM.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grpHarvestAge.SuspendLayout()
        Me.mncListBox.SuspendLayout()
        Me.grpProducts.SuspendLayout()
        Me.grpSettings.SuspendLayout()
        Me.grpLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'prgPercent
        '
        Me.prgPercent.Location = New System.Drawing.Point(6, 56)
        Me.prgPercent.MarqueeAnimationSpeed = 1
        Me.prgPercent.Maximum = 12
        Me.prgPercent.Minimum = 1
        Me.prgPercent.Name = "prgPercent"
        Me.prgPercent.Size = New System.Drawing.Size(471, 20)
        Me.prgPercent.TabIndex = 3
        Me.prgPercent.Value = 1
        '
        'lstRegime
        '
        Me.lstRegime.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstRegime.FormattingEnabled = True
        Me.lstRegime.Location = New System.Drawing.Point(6, 17)
        Me.lstRegime.Name = "lstRegime"
        Me.lstRegime.Size = New System.Drawing.Size(198, 121)
        Me.lstRegime.TabIndex = 0
        '
        'lstECO
        '
        Me.lstECO.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstECO.FormattingEnabled = True
        Me.lstECO.Location = New System.Drawing.Point(6, 43)
        Me.lstECO.Name = "lstECO"
        Me.lstECO.Size = New System.Drawing.Size(227, 69)
        Me.lstECO.TabIndex = 2
        Me.lstECO.Visible = False
        '
        'cmdLoadEco
        '
        Me.cmdLoadEco.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadEco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadEco.Location = New System.Drawing.Point(7, 117)
        Me.cmdLoadEco.Name = "cmdLoadEco"
        Me.cmdLoadEco.Size = New System.Drawing.Size(119, 23)
        Me.cmdLoadEco.TabIndex = 3
        Me.cmdLoadEco.Text = "Add Files"
        Me.cmdLoadEco.UseVisualStyleBackColor = True
        Me.cmdLoadEco.Visible = False
        '
        'grpECO
        '
        Me.grpECO.Controls.Add(Me.cmdClearEco)
        Me.grpECO.Controls.Add(Me.cmdLoadEco)
        Me.grpECO.Controls.Add(Me.optECOoff)
        Me.grpECO.Controls.Add(Me.optECOon)
        Me.grpECO.Controls.Add(Me.lstECO)
        Me.grpECO.ForeColor = System.Drawing.Color.Blue
        Me.grpECO.Location = New System.Drawing.Point(247, 4)
        Me.grpECO.Name = "grpECO"
        Me.grpECO.Size = New System.Drawing.Size(239, 146)
        Me.grpECO.TabIndex = 1
        Me.grpECO.TabStop = False
        Me.grpECO.Text = "Economics files:"
        Me.ToolTip1.SetToolTip(Me.grpECO, "Economics files are used to override or add to variables in the Regime files.")
        '
        'cmdClearEco
        '
        Me.cmdClearEco.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClearEco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearEco.Location = New System.Drawing.Point(144, 117)
        Me.cmdClearEco.Name = "cmdClearEco"
        Me.cmdClearEco.Size = New System.Drawing.Size(89, 23)
        Me.cmdClearEco.TabIndex = 4
        Me.cmdClearEco.Text = "Clear"
        Me.cmdClearEco.UseVisualStyleBackColor = True
        Me.cmdClearEco.Visible = False
        '
        'optECOoff
        '
        Me.optECOoff.AutoSize = True
        Me.optECOoff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optECOoff.Location = New System.Drawing.Point(7, 19)
        Me.optECOoff.Name = "optECOoff"
        Me.optECOoff.Size = New System.Drawing.Size(84, 17)
        Me.optECOoff.TabIndex = 0
        Me.optECOoff.Text = "Use defaults"
        Me.optECOoff.UseVisualStyleBackColor = True
        '
        'optECOon
        '
        Me.optECOon.AutoSize = True
        Me.optECOon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optECOon.Location = New System.Drawing.Point(99, 19)
        Me.optECOon.Name = "optECOon"
        Me.optECOon.Size = New System.Drawing.Size(120, 17)
        Me.optECOon.TabIndex = 1
        Me.optECOon.Text = "Use Economics files"
        Me.ToolTip1.SetToolTip(Me.optECOon, "Values in the Economics files overwrite ones in the regime.")
        Me.optECOon.UseVisualStyleBackColor = True
        '
        'grpRGM
        '
        Me.grpRGM.Controls.Add(Me.cmdRgmClear)
        Me.grpRGM.Controls.Add(Me.cmdRgmDelete)
        Me.grpRGM.Controls.Add(Me.cmdAddRgm)
        Me.grpRGM.Controls.Add(Me.cmdRgmDown)
        Me.grpRGM.Controls.Add(Me.cmdRgmUp)
        Me.grpRGM.Controls.Add(Me.lstRegime)
        Me.grpRGM.ForeColor = System.Drawing.Color.Blue
        Me.grpRGM.Location = New System.Drawing.Point(3, 4)
        Me.grpRGM.Name = "grpRGM"
        Me.grpRGM.Size = New System.Drawing.Size(238, 146)
        Me.grpRGM.TabIndex = 0
        Me.grpRGM.TabStop = False
        Me.grpRGM.Text = "Regime Files:"
        '
        'cmdRgmClear
        '
        Me.cmdRgmClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRgmClear.Enabled = False
        Me.cmdRgmClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRgmClear.Image = CType(resources.GetObject("cmdRgmClear.Image"), System.Drawing.Image)
        Me.cmdRgmClear.Location = New System.Drawing.Point(207, 116)
        Me.cmdRgmClear.Name = "cmdRgmClear"
        Me.cmdRgmClear.Size = New System.Drawing.Size(25, 24)
        Me.cmdRgmClear.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.cmdRgmClear, "Clear (remove all Regimes)")
        Me.cmdRgmClear.UseVisualStyleBackColor = True
        '
        'cmdRgmDelete
        '
        Me.cmdRgmDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRgmDelete.Enabled = False
        Me.cmdRgmDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRgmDelete.Image = CType(resources.GetObject("cmdRgmDelete.Image"), System.Drawing.Image)
        Me.cmdRgmDelete.Location = New System.Drawing.Point(207, 91)
        Me.cmdRgmDelete.Name = "cmdRgmDelete"
        Me.cmdRgmDelete.Size = New System.Drawing.Size(25, 24)
        Me.cmdRgmDelete.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.cmdRgmDelete, "Delete (remove selected Regime)")
        Me.cmdRgmDelete.UseVisualStyleBackColor = True
        '
        'cmdAddRgm
        '
        Me.cmdAddRgm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddRgm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddRgm.Image = CType(resources.GetObject("cmdAddRgm.Image"), System.Drawing.Image)
        Me.cmdAddRgm.Location = New System.Drawing.Point(207, 16)
        Me.cmdAddRgm.Name = "cmdAddRgm"
        Me.cmdAddRgm.Size = New System.Drawing.Size(25, 24)
        Me.cmdAddRgm.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.cmdAddRgm, "Add Regimes")
        Me.cmdAddRgm.UseVisualStyleBackColor = True
        '
        'cmdRgmDown
        '
        Me.cmdRgmDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRgmDown.Enabled = False
        Me.cmdRgmDown.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdRgmDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRgmDown.Location = New System.Drawing.Point(207, 66)
        Me.cmdRgmDown.Name = "cmdRgmDown"
        Me.cmdRgmDown.Size = New System.Drawing.Size(25, 24)
        Me.cmdRgmDown.TabIndex = 12
        Me.cmdRgmDown.Text = "ê"
        Me.ToolTip1.SetToolTip(Me.cmdRgmDown, "Move selected regime down one")
        Me.cmdRgmDown.UseVisualStyleBackColor = True
        '
        'cmdRgmUp
        '
        Me.cmdRgmUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRgmUp.Enabled = False
        Me.cmdRgmUp.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdRgmUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRgmUp.Location = New System.Drawing.Point(207, 41)
        Me.cmdRgmUp.Name = "cmdRgmUp"
        Me.cmdRgmUp.Size = New System.Drawing.Size(25, 24)
        Me.cmdRgmUp.TabIndex = 11
        Me.cmdRgmUp.Text = "é"
        Me.ToolTip1.SetToolTip(Me.cmdRgmUp, "Move selected regime up one.")
        Me.cmdRgmUp.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblStatus)
        Me.GroupBox3.Controls.Add(Me.lblRuns)
        Me.GroupBox3.Controls.Add(Me.cmdBatch)
        Me.GroupBox3.Controls.Add(Me.prgPercent)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Location = New System.Drawing.Point(3, 558)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(483, 98)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Batch"
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(9, 22)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(326, 31)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "Select Regime and Economic Files and then press Start Batch"
        '
        'lblRuns
        '
        Me.lblRuns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRuns.Location = New System.Drawing.Point(6, 79)
        Me.lblRuns.Name = "lblRuns"
        Me.lblRuns.Size = New System.Drawing.Size(457, 13)
        Me.lblRuns.TabIndex = 1
        Me.lblRuns.Text = "12 Regimes X 1 Economics File = 12 calculations"
        Me.lblRuns.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBatch
        '
        Me.cmdBatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBatch.Location = New System.Drawing.Point(375, 22)
        Me.cmdBatch.Name = "cmdBatch"
        Me.cmdBatch.Size = New System.Drawing.Size(102, 24)
        Me.cmdBatch.TabIndex = 0
        Me.cmdBatch.Text = "Start Batch"
        Me.cmdBatch.UseVisualStyleBackColor = True
        '
        'chkReportShort
        '
        Me.chkReportShort.AutoSize = True
        Me.chkReportShort.Checked = True
        Me.chkReportShort.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkReportShort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReportShort.Location = New System.Drawing.Point(6, 85)
        Me.chkReportShort.Name = "chkReportShort"
        Me.chkReportShort.Size = New System.Drawing.Size(86, 17)
        Me.chkReportShort.TabIndex = 5
        Me.chkReportShort.Text = "Short Report"
        Me.ToolTip1.SetToolTip(Me.chkReportShort, "Create a Summary report with a row for each calculation.")
        Me.chkReportShort.UseVisualStyleBackColor = True
        '
        'chkReportLong
        '
        Me.chkReportLong.AutoSize = True
        Me.chkReportLong.Checked = True
        Me.chkReportLong.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkReportLong.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReportLong.Location = New System.Drawing.Point(210, 67)
        Me.chkReportLong.Name = "chkReportLong"
        Me.chkReportLong.Size = New System.Drawing.Size(90, 17)
        Me.chkReportLong.TabIndex = 7
        Me.chkReportLong.Text = "Long Reports"
        Me.ToolTip1.SetToolTip(Me.chkReportLong, "Create a Long Report for each calculation.")
        Me.chkReportLong.UseVisualStyleBackColor = True
        '
        'cmdPath
        '
        Me.cmdPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPath.Location = New System.Drawing.Point(6, 15)
        Me.cmdPath.Name = "cmdPath"
        Me.cmdPath.Size = New System.Drawing.Size(87, 27)
        Me.cmdPath.TabIndex = 0
        Me.cmdPath.Text = "Report Path"
        Me.cmdPath.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkProdDetails)
        Me.GroupBox4.Controls.Add(Me.chkActCols)
        Me.GroupBox4.Controls.Add(Me.txtPath)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.cmbReportType)
        Me.GroupBox4.Controls.Add(Me.chkProdCols)
        Me.GroupBox4.Controls.Add(Me.chkFormatComma)
        Me.GroupBox4.Controls.Add(Me.lblRunID)
        Me.GroupBox4.Controls.Add(Me.txtRunID)
        Me.GroupBox4.Controls.Add(Me.cmdPreview)
        Me.GroupBox4.Controls.Add(Me.chkReportShort)
        Me.GroupBox4.Controls.Add(Me.cmdPath)
        Me.GroupBox4.Controls.Add(Me.chkReportLong)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox4.Location = New System.Drawing.Point(3, 432)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(483, 123)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Reports"
        '
        'chkProdDetails
        '
        Me.chkProdDetails.AutoSize = True
        Me.chkProdDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProdDetails.Location = New System.Drawing.Point(99, 103)
        Me.chkProdDetails.Name = "chkProdDetails"
        Me.chkProdDetails.Size = New System.Drawing.Size(98, 17)
        Me.chkProdDetails.TabIndex = 13
        Me.chkProdDetails.Text = "Product Details"
        Me.chkProdDetails.UseVisualStyleBackColor = True
        '
        'chkActCols
        '
        Me.chkActCols.AutoSize = True
        Me.chkActCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkActCols.Location = New System.Drawing.Point(210, 85)
        Me.chkActCols.Name = "chkActCols"
        Me.chkActCols.Size = New System.Drawing.Size(103, 17)
        Me.chkActCols.TabIndex = 12
        Me.chkActCols.Text = "Activity Columns"
        Me.chkActCols.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(99, 13)
        Me.txtPath.Multiline = True
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(378, 29)
        Me.txtPath.TabIndex = 11
        Me.txtPath.Text = "My Documents\\"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(353, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "File Type:"
        '
        'cmbReportType
        '
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Items.AddRange(New Object() {"txt", "csv", "pdf"})
        Me.cmbReportType.Location = New System.Drawing.Point(418, 80)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(59, 21)
        Me.cmbReportType.TabIndex = 9
        '
        'chkProdCols
        '
        Me.chkProdCols.AutoSize = True
        Me.chkProdCols.Checked = True
        Me.chkProdCols.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProdCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProdCols.Location = New System.Drawing.Point(98, 85)
        Me.chkProdCols.Name = "chkProdCols"
        Me.chkProdCols.Size = New System.Drawing.Size(106, 17)
        Me.chkProdCols.TabIndex = 6
        Me.chkProdCols.Text = "Product Columns"
        Me.chkProdCols.UseVisualStyleBackColor = True
        '
        'chkFormatComma
        '
        Me.chkFormatComma.AutoSize = True
        Me.chkFormatComma.Checked = True
        Me.chkFormatComma.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFormatComma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFormatComma.Location = New System.Drawing.Point(6, 67)
        Me.chkFormatComma.Name = "chkFormatComma"
        Me.chkFormatComma.Size = New System.Drawing.Size(196, 17)
        Me.chkFormatComma.TabIndex = 4
        Me.chkFormatComma.Text = "Use comma for thousands separator"
        Me.chkFormatComma.UseVisualStyleBackColor = True
        '
        'lblRunID
        '
        Me.lblRunID.AutoSize = True
        Me.lblRunID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRunID.Location = New System.Drawing.Point(3, 49)
        Me.lblRunID.Name = "lblRunID"
        Me.lblRunID.Size = New System.Drawing.Size(73, 13)
        Me.lblRunID.TabIndex = 2
        Me.lblRunID.Text = "Run Identifier:"
        '
        'txtRunID
        '
        Me.txtRunID.Location = New System.Drawing.Point(99, 46)
        Me.txtRunID.Name = "txtRunID"
        Me.txtRunID.Size = New System.Drawing.Size(158, 20)
        Me.txtRunID.TabIndex = 3
        Me.txtRunID.Text = "Report"
        '
        'cmdPreview
        '
        Me.cmdPreview.Enabled = False
        Me.cmdPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPreview.Image = CType(resources.GetObject("cmdPreview.Image"), System.Drawing.Image)
        Me.cmdPreview.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPreview.Location = New System.Drawing.Point(306, 46)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(171, 28)
        Me.cmdPreview.TabIndex = 8
        Me.cmdPreview.Text = "Print Preview Short Report"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'grpHarvestAge
        '
        Me.grpHarvestAge.Controls.Add(Me.chkAge)
        Me.grpHarvestAge.ForeColor = System.Drawing.Color.Blue
        Me.grpHarvestAge.Location = New System.Drawing.Point(247, 321)
        Me.grpHarvestAge.Name = "grpHarvestAge"
        Me.grpHarvestAge.Size = New System.Drawing.Size(239, 105)
        Me.grpHarvestAge.TabIndex = 4
        Me.grpHarvestAge.TabStop = False
        Me.grpHarvestAge.Text = "Harvest Ages:"
        '
        'chkAge
        '
        Me.chkAge.CheckOnClick = True
        Me.chkAge.ContextMenuStrip = Me.mncListBox
        Me.chkAge.FormattingEnabled = True
        Me.chkAge.Location = New System.Drawing.Point(7, 18)
        Me.chkAge.Name = "chkAge"
        Me.chkAge.Size = New System.Drawing.Size(226, 79)
        Me.chkAge.TabIndex = 0
        '
        'mncListBox
        '
        Me.mncListBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCheckAll, Me.mnuUncheckAll})
        Me.mncListBox.Name = "ContextMenuStrip1"
        Me.mncListBox.Size = New System.Drawing.Size(138, 48)
        '
        'mnuCheckAll
        '
        Me.mnuCheckAll.Name = "mnuCheckAll"
        Me.mnuCheckAll.Size = New System.Drawing.Size(137, 22)
        Me.mnuCheckAll.Text = "Check All"
        '
        'mnuUncheckAll
        '
        Me.mnuUncheckAll.Name = "mnuUncheckAll"
        Me.mnuUncheckAll.Size = New System.Drawing.Size(137, 22)
        Me.mnuUncheckAll.Text = "Uncheck All"
        '
        'chkProduct
        '
        Me.chkProduct.CheckOnClick = True
        Me.chkProduct.ContextMenuStrip = Me.mncListBox
        Me.chkProduct.FormattingEnabled = True
        Me.chkProduct.Location = New System.Drawing.Point(6, 18)
        Me.chkProduct.Name = "chkProduct"
        Me.chkProduct.Size = New System.Drawing.Size(226, 64)
        Me.chkProduct.TabIndex = 0
        '
        'grpProducts
        '
        Me.grpProducts.Controls.Add(Me.chkProdFirst)
        Me.grpProducts.Controls.Add(Me.chkProduct)
        Me.grpProducts.ForeColor = System.Drawing.Color.Blue
        Me.grpProducts.Location = New System.Drawing.Point(3, 321)
        Me.grpProducts.Name = "grpProducts"
        Me.grpProducts.Size = New System.Drawing.Size(238, 105)
        Me.grpProducts.TabIndex = 3
        Me.grpProducts.TabStop = False
        Me.grpProducts.Text = "Product Groups:"
        '
        'chkProdFirst
        '
        Me.chkProdFirst.AutoSize = True
        Me.chkProdFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProdFirst.Location = New System.Drawing.Point(6, 85)
        Me.chkProdFirst.Name = "chkProdFirst"
        Me.chkProdFirst.Size = New System.Drawing.Size(234, 17)
        Me.chkProdFirst.TabIndex = 7
        Me.chkProdFirst.Text = "Use default (1st) product group from Regime"
        Me.ToolTip1.SetToolTip(Me.chkProdFirst, "Regime files should list the default product group first.  In TIPSY the Coast Regi" &
        "me files will list Logs first where as Interior ones will list Lumber first.")
        Me.chkProdFirst.UseVisualStyleBackColor = True
        '
        'txtPreview
        '
        Me.txtPreview.Location = New System.Drawing.Point(548, 52)
        Me.txtPreview.Multiline = True
        Me.txtPreview.Name = "txtPreview"
        Me.txtPreview.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtPreview.Size = New System.Drawing.Size(349, 291)
        Me.txtPreview.TabIndex = 8
        Me.txtPreview.WordWrap = False
        '
        'lblPreview
        '
        Me.lblPreview.AutoSize = True
        Me.lblPreview.Location = New System.Drawing.Point(545, 36)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(105, 13)
        Me.lblPreview.TabIndex = 7
        Me.lblPreview.Text = "Select file to preview"
        '
        'grpSettings
        '
        Me.grpSettings.Controls.Add(Me.cmdSetAdd)
        Me.grpSettings.Controls.Add(Me.cmdSetEdit)
        Me.grpSettings.Controls.Add(Me.lstSettings)
        Me.grpSettings.ForeColor = System.Drawing.Color.Blue
        Me.grpSettings.Location = New System.Drawing.Point(3, 228)
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.Size = New System.Drawing.Size(483, 87)
        Me.grpSettings.TabIndex = 2
        Me.grpSettings.TabStop = False
        Me.grpSettings.Text = "Discount Assumptions:"
        '
        'cmdSetAdd
        '
        Me.cmdSetAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetAdd.Image = CType(resources.GetObject("cmdSetAdd.Image"), System.Drawing.Image)
        Me.cmdSetAdd.Location = New System.Drawing.Point(451, 48)
        Me.cmdSetAdd.Name = "cmdSetAdd"
        Me.cmdSetAdd.Size = New System.Drawing.Size(26, 26)
        Me.cmdSetAdd.TabIndex = 2
        Me.cmdSetAdd.UseVisualStyleBackColor = True
        '
        'cmdSetEdit
        '
        Me.cmdSetEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetEdit.Image = CType(resources.GetObject("cmdSetEdit.Image"), System.Drawing.Image)
        Me.cmdSetEdit.Location = New System.Drawing.Point(451, 16)
        Me.cmdSetEdit.Name = "cmdSetEdit"
        Me.cmdSetEdit.Size = New System.Drawing.Size(26, 26)
        Me.cmdSetEdit.TabIndex = 1
        Me.cmdSetEdit.UseVisualStyleBackColor = True
        '
        'lstSettings
        '
        Me.lstSettings.CheckOnClick = True
        Me.lstSettings.ContextMenuStrip = Me.mncListBox
        Me.lstSettings.FormattingEnabled = True
        Me.lstSettings.Location = New System.Drawing.Point(6, 16)
        Me.lstSettings.Name = "lstSettings"
        Me.lstSettings.Size = New System.Drawing.Size(439, 64)
        Me.lstSettings.TabIndex = 0
        '
        'txtSlope
        '
        Me.txtSlope.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtSlope.Location = New System.Drawing.Point(251, 34)
        Me.txtSlope.Name = "txtSlope"
        Me.txtSlope.Size = New System.Drawing.Size(73, 20)
        Me.txtSlope.TabIndex = 41
        Me.txtSlope.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtSlope, "Entering a slope here will override any slope in the regime and economics file.")
        '
        'cmbBEC
        '
        Me.cmbBEC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBEC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbBEC.FormattingEnabled = True
        Me.cmbBEC.Location = New System.Drawing.Point(51, 41)
        Me.cmbBEC.Name = "cmbBEC"
        Me.cmbBEC.Size = New System.Drawing.Size(189, 21)
        Me.cmbBEC.Sorted = True
        Me.cmbBEC.TabIndex = 38
        Me.cmbBEC.Tag = ""
        Me.ToolTip1.SetToolTip(Me.cmbBEC, "Override the Biogeoclimatic Zone (BEC) in the economics and regime files.")
        '
        'cmbDistrict
        '
        Me.cmbDistrict.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDistrict.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbDistrict.FormattingEnabled = True
        Me.cmbDistrict.Location = New System.Drawing.Point(51, 15)
        Me.cmbDistrict.Name = "cmbDistrict"
        Me.cmbDistrict.Size = New System.Drawing.Size(189, 21)
        Me.cmbDistrict.Sorted = True
        Me.cmbDistrict.TabIndex = 36
        Me.cmbDistrict.Tag = ""
        Me.ToolTip1.SetToolTip(Me.cmbDistrict, "Override the Forest District in the economics and regime files.")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(248, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 13)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Slope (%):"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(3, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "BEC:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(3, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "District:"
        '
        'grpLocation
        '
        Me.grpLocation.Controls.Add(Me.txtOAF2)
        Me.grpLocation.Controls.Add(Me.lblOAF2)
        Me.grpLocation.Controls.Add(Me.txtOAF1)
        Me.grpLocation.Controls.Add(Me.lblOAF1)
        Me.grpLocation.Controls.Add(Me.txtSlope)
        Me.grpLocation.Controls.Add(Me.Label7)
        Me.grpLocation.Controls.Add(Me.Label6)
        Me.grpLocation.Controls.Add(Me.cmbBEC)
        Me.grpLocation.Controls.Add(Me.Label4)
        Me.grpLocation.Controls.Add(Me.cmbDistrict)
        Me.grpLocation.ForeColor = System.Drawing.Color.Blue
        Me.grpLocation.Location = New System.Drawing.Point(3, 156)
        Me.grpLocation.Name = "grpLocation"
        Me.grpLocation.Size = New System.Drawing.Size(483, 66)
        Me.grpLocation.TabIndex = 42
        Me.grpLocation.TabStop = False
        Me.grpLocation.Text = "Location Override"
        '
        'txtOAF2
        '
        Me.txtOAF2.Location = New System.Drawing.Point(409, 34)
        Me.txtOAF2.Name = "txtOAF2"
        Me.txtOAF2.Size = New System.Drawing.Size(68, 20)
        Me.txtOAF2.TabIndex = 45
        Me.txtOAF2.Text = "1.00"
        Me.txtOAF2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOAF2
        '
        Me.lblOAF2.AutoSize = True
        Me.lblOAF2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAF2.Location = New System.Drawing.Point(406, 18)
        Me.lblOAF2.Name = "lblOAF2"
        Me.lblOAF2.Size = New System.Drawing.Size(40, 13)
        Me.lblOAF2.TabIndex = 44
        Me.lblOAF2.Text = "OAF 2:"
        '
        'txtOAF1
        '
        Me.txtOAF1.Location = New System.Drawing.Point(330, 34)
        Me.txtOAF1.Name = "txtOAF1"
        Me.txtOAF1.Size = New System.Drawing.Size(68, 20)
        Me.txtOAF1.TabIndex = 43
        Me.txtOAF1.Text = "1.00"
        Me.txtOAF1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOAF1
        '
        Me.lblOAF1.AutoSize = True
        Me.lblOAF1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAF1.Location = New System.Drawing.Point(327, 18)
        Me.lblOAF1.Name = "lblOAF1"
        Me.lblOAF1.Size = New System.Drawing.Size(40, 13)
        Me.lblOAF1.TabIndex = 42
        Me.lblOAF1.Text = "OAF 1:"
        '
        'frmBatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 660)
        Me.Controls.Add(Me.grpLocation)
        Me.Controls.Add(Me.grpSettings)
        Me.Controls.Add(Me.lblPreview)
        Me.Controls.Add(Me.txtPreview)
        Me.Controls.Add(Me.grpProducts)
        Me.Controls.Add(Me.grpHarvestAge)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.grpRGM)
        Me.Controls.Add(Me.grpECO)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatch"
        Me.Text = "Batch "
        Me.grpECO.ResumeLayout(False)
        Me.grpECO.PerformLayout()
        Me.grpRGM.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.grpHarvestAge.ResumeLayout(False)
        Me.mncListBox.ResumeLayout(False)
        Me.grpProducts.ResumeLayout(False)
        Me.grpProducts.PerformLayout()
        Me.grpSettings.ResumeLayout(False)
        Me.grpLocation.ResumeLayout(False)
        Me.grpLocation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents prgPercent As ProgressBar
    Friend WithEvents lstRegime As ListBox
    Friend WithEvents lstECO As ListBox
    Friend WithEvents cmdLoadEco As Button
    Friend WithEvents grpECO As GroupBox
    Friend WithEvents grpRGM As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents lblRuns As Label
    Friend WithEvents cmdBatch As Button
    Friend WithEvents lblStatus As Label
    Friend WithEvents chkReportLong As CheckBox
    Friend WithEvents chkReportShort As CheckBox
    Friend WithEvents cmdPath As Button
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents grpHarvestAge As GroupBox
    Friend WithEvents diaFolder As FolderBrowserDialog
    Friend WithEvents cmdPreview As Button
    Friend WithEvents cmdClearEco As Button
    Friend WithEvents chkAge As CheckedListBox
    Friend WithEvents chkProduct As CheckedListBox
    Friend WithEvents grpProducts As GroupBox
    Friend WithEvents optECOoff As RadioButton
    Friend WithEvents optECOon As RadioButton
    Friend WithEvents lblRunID As Label
    Friend WithEvents txtRunID As TextBox
    Friend WithEvents chkFormatComma As CheckBox
    Friend WithEvents chkProdCols As CheckBox
    Friend WithEvents txtPreview As TextBox
    Friend WithEvents lblPreview As Label
    Friend WithEvents grpSettings As GroupBox
    Friend WithEvents lstSettings As CheckedListBox
    Friend WithEvents cmdSetAdd As Button
    Friend WithEvents cmdSetEdit As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents cmbReportType As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents mncListBox As ContextMenuStrip
    Friend WithEvents mnuCheckAll As ToolStripMenuItem
    Friend WithEvents mnuUncheckAll As ToolStripMenuItem
    Friend WithEvents txtPath As TextBox
    Friend WithEvents txtSlope As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents cmbBEC As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmbDistrict As ComboBox
    Friend WithEvents grpLocation As GroupBox
    Friend WithEvents chkProdFirst As CheckBox
    Friend WithEvents cmdRgmDelete As Button
    Friend WithEvents cmdAddRgm As Button
    Friend WithEvents cmdRgmDown As Button
    Friend WithEvents cmdRgmUp As Button
    Friend WithEvents cmdRgmClear As Button
    Friend WithEvents chkActCols As CheckBox
    Friend WithEvents txtOAF2 As TextBox
    Friend WithEvents lblOAF2 As Label
    Friend WithEvents txtOAF1 As TextBox
    Friend WithEvents lblOAF1 As Label
    Friend WithEvents chkProdDetails As CheckBox
End Class
