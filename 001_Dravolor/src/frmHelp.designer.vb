<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHelp))
        Me.sptHelp = New System.Windows.Forms.SplitContainer()
        Me.tbsView = New System.Windows.Forms.TabControl()
        Me.tabContents = New System.Windows.Forms.TabPage()
        Me.tvwContents = New System.Windows.Forms.TreeView()
        Me.imgTreeview = New System.Windows.Forms.ImageList(Me.components)
        Me.tabInd = New System.Windows.Forms.TabPage()
        Me.lstIndex = New System.Windows.Forms.ListBox()
        Me.tabSearch = New System.Windows.Forms.TabPage()
        Me.lstSearch = New System.Windows.Forms.ListBox()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.cmsHelp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmCopySelectedText = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopyAsImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgIcon = New System.Windows.Forms.ImageList(Me.components)
        Me.prnForm = New System.Drawing.Printing.PrintDocument()
        Me.diaPageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.diaPrint = New System.Windows.Forms.PrintDialog()
        Me.prnReport = New System.Drawing.Printing.PrintDocument()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.tooHelp = New System.Windows.Forms.ToolStrip()
        Me.tsbShow = New System.Windows.Forms.ToolStripButton()
        Me.tsbHide = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrev = New System.Windows.Forms.ToolStripButton()
        Me.tsbNext = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbPreview = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.lstHistory = New System.Windows.Forms.ToolStripComboBox()
        Me.tsbReload = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.sptHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sptHelp.Panel1.SuspendLayout()
        Me.sptHelp.Panel2.SuspendLayout()
        Me.sptHelp.SuspendLayout()
        Me.tbsView.SuspendLayout()
        Me.tabContents.SuspendLayout()
        Me.tabInd.SuspendLayout()
        Me.tabSearch.SuspendLayout()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsHelp.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tooHelp.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sptHelp
        '
        Me.sptHelp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sptHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sptHelp.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.sptHelp.Location = New System.Drawing.Point(0, 0)
        Me.sptHelp.Name = "sptHelp"
        '
        'sptHelp.Panel1
        '
        Me.sptHelp.Panel1.Controls.Add(Me.tbsView)
        Me.sptHelp.Panel1MinSize = 5
        '
        'sptHelp.Panel2
        '
        Me.sptHelp.Panel2.AutoScroll = True
        Me.sptHelp.Panel2.Controls.Add(Me.picHelp)
        Me.sptHelp.Size = New System.Drawing.Size(1093, 512)
        Me.sptHelp.SplitterDistance = 273
        Me.sptHelp.TabIndex = 9
        '
        'tbsView
        '
        Me.tbsView.Controls.Add(Me.tabContents)
        Me.tbsView.Controls.Add(Me.tabInd)
        Me.tbsView.Controls.Add(Me.tabSearch)
        Me.tbsView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbsView.Location = New System.Drawing.Point(0, 0)
        Me.tbsView.Name = "tbsView"
        Me.tbsView.Padding = New System.Drawing.Point(12, 6)
        Me.tbsView.SelectedIndex = 0
        Me.tbsView.Size = New System.Drawing.Size(271, 510)
        Me.tbsView.TabIndex = 0
        '
        'tabContents
        '
        Me.tabContents.Controls.Add(Me.tvwContents)
        Me.tabContents.Location = New System.Drawing.Point(4, 28)
        Me.tabContents.Name = "tabContents"
        Me.tabContents.Padding = New System.Windows.Forms.Padding(3)
        Me.tabContents.Size = New System.Drawing.Size(263, 478)
        Me.tabContents.TabIndex = 0
        Me.tabContents.Text = "Contents"
        Me.tabContents.UseVisualStyleBackColor = True
        '
        'tvwContents
        '
        Me.tvwContents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwContents.HideSelection = False
        Me.tvwContents.HotTracking = True
        Me.tvwContents.ImageIndex = 2
        Me.tvwContents.ImageList = Me.imgTreeview
        Me.tvwContents.Location = New System.Drawing.Point(3, 3)
        Me.tvwContents.Name = "tvwContents"
        Me.tvwContents.SelectedImageIndex = 2
        Me.tvwContents.ShowPlusMinus = False
        Me.tvwContents.ShowRootLines = False
        Me.tvwContents.Size = New System.Drawing.Size(257, 472)
        Me.tvwContents.StateImageList = Me.imgTreeview
        Me.tvwContents.TabIndex = 0
        '
        'imgTreeview
        '
        Me.imgTreeview.ImageStream = CType(resources.GetObject("imgTreeview.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTreeview.TransparentColor = System.Drawing.Color.Fuchsia
        Me.imgTreeview.Images.SetKeyName(0, "Document.bmp")
        Me.imgTreeview.Images.SetKeyName(1, "HTMLPage.bmp")
        Me.imgTreeview.Images.SetKeyName(2, "book_hardcvr.bmp")
        Me.imgTreeview.Images.SetKeyName(3, "book_open.bmp")
        '
        'tabInd
        '
        Me.tabInd.Controls.Add(Me.lstIndex)
        Me.tabInd.Location = New System.Drawing.Point(4, 28)
        Me.tabInd.Name = "tabInd"
        Me.tabInd.Padding = New System.Windows.Forms.Padding(3)
        Me.tabInd.Size = New System.Drawing.Size(263, 478)
        Me.tabInd.TabIndex = 1
        Me.tabInd.Text = "Index"
        Me.tabInd.UseVisualStyleBackColor = True
        '
        'lstIndex
        '
        Me.lstIndex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstIndex.FormattingEnabled = True
        Me.lstIndex.Location = New System.Drawing.Point(3, 3)
        Me.lstIndex.Name = "lstIndex"
        Me.lstIndex.Size = New System.Drawing.Size(257, 472)
        Me.lstIndex.Sorted = True
        Me.lstIndex.TabIndex = 0
        '
        'tabSearch
        '
        Me.tabSearch.Controls.Add(Me.lstSearch)
        Me.tabSearch.Controls.Add(Me.txtSearch)
        Me.tabSearch.Controls.Add(Me.cmdSearch)
        Me.tabSearch.Location = New System.Drawing.Point(4, 28)
        Me.tabSearch.Name = "tabSearch"
        Me.tabSearch.Size = New System.Drawing.Size(263, 478)
        Me.tabSearch.TabIndex = 2
        Me.tabSearch.Text = "Search"
        Me.tabSearch.UseVisualStyleBackColor = True
        '
        'lstSearch
        '
        Me.lstSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSearch.FormattingEnabled = True
        Me.lstSearch.Location = New System.Drawing.Point(0, 54)
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.Size = New System.Drawing.Size(263, 368)
        Me.lstSearch.TabIndex = 2
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.Location = New System.Drawing.Point(16, 14)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(155, 20)
        Me.txtSearch.TabIndex = 1
        '
        'cmdSearch
        '
        Me.cmdSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSearch.Location = New System.Drawing.Point(177, 9)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(72, 28)
        Me.cmdSearch.TabIndex = 0
        Me.cmdSearch.Text = "Search"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'picHelp
        '
        Me.picHelp.ContextMenuStrip = Me.cmsHelp
        Me.picHelp.Location = New System.Drawing.Point(3, 3)
        Me.picHelp.Name = "picHelp"
        Me.picHelp.Size = New System.Drawing.Size(296, 230)
        Me.picHelp.TabIndex = 1
        Me.picHelp.TabStop = False
        '
        'cmsHelp
        '
        Me.cmsHelp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopySelectedText, Me.SelectAllToolStripMenuItem, Me.tsmCopyAsImage})
        Me.cmsHelp.Name = "cmsHelp"
        Me.cmsHelp.Size = New System.Drawing.Size(153, 70)
        '
        'tsmCopySelectedText
        '
        Me.tsmCopySelectedText.Image = CType(resources.GetObject("tsmCopySelectedText.Image"), System.Drawing.Image)
        Me.tsmCopySelectedText.Name = "tsmCopySelectedText"
        Me.tsmCopySelectedText.Size = New System.Drawing.Size(152, 22)
        Me.tsmCopySelectedText.Text = "Copy"
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Image = CType(resources.GetObject("SelectAllToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select All"
        '
        'tsmCopyAsImage
        '
        Me.tsmCopyAsImage.Image = CType(resources.GetObject("tsmCopyAsImage.Image"), System.Drawing.Image)
        Me.tsmCopyAsImage.Name = "tsmCopyAsImage"
        Me.tsmCopyAsImage.Size = New System.Drawing.Size(152, 22)
        Me.tsmCopyAsImage.Text = "Copy as Image"
        '
        'imgIcon
        '
        Me.imgIcon.ImageStream = CType(resources.GetObject("imgIcon.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgIcon.TransparentColor = System.Drawing.Color.Fuchsia
        Me.imgIcon.Images.SetKeyName(0, "HelpTOCclose.png")
        Me.imgIcon.Images.SetKeyName(1, "HelpTOCopen.png")
        '
        'prnForm
        '
        '
        'diaPageSetup
        '
        Me.diaPageSetup.Document = Me.prnForm
        '
        'diaPrint
        '
        Me.diaPrint.Document = Me.prnForm
        Me.diaPrint.UseEXDialog = True
        '
        'prnReport
        '
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.sptHelp)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1093, 512)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1093, 537)
        Me.ToolStripContainer1.TabIndex = 14
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tooHelp)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'tooHelp
        '
        Me.tooHelp.Dock = System.Windows.Forms.DockStyle.None
        Me.tooHelp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbShow, Me.tsbHide, Me.tsbPrev, Me.tsbNext, Me.tsbPrint, Me.tsbPreview, Me.tsbCopy, Me.lstHistory, Me.tsbReload})
        Me.tooHelp.Location = New System.Drawing.Point(3, 0)
        Me.tooHelp.Name = "tooHelp"
        Me.tooHelp.Size = New System.Drawing.Size(150, 25)
        Me.tooHelp.TabIndex = 0
        '
        'tsbShow
        '
        Me.tsbShow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShow.Image = CType(resources.GetObject("tsbShow.Image"), System.Drawing.Image)
        Me.tsbShow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShow.Name = "tsbShow"
        Me.tsbShow.Size = New System.Drawing.Size(23, 22)
        Me.tsbShow.Text = "Show Contents"
        Me.tsbShow.Visible = False
        '
        'tsbHide
        '
        Me.tsbHide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHide.Image = CType(resources.GetObject("tsbHide.Image"), System.Drawing.Image)
        Me.tsbHide.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHide.Name = "tsbHide"
        Me.tsbHide.Size = New System.Drawing.Size(23, 22)
        Me.tsbHide.Text = "Hide Contents"
        '
        'tsbPrev
        '
        Me.tsbPrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrev.Image = CType(resources.GetObject("tsbPrev.Image"), System.Drawing.Image)
        Me.tsbPrev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrev.Name = "tsbPrev"
        Me.tsbPrev.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrev.Text = "Previous Page"
        '
        'tsbNext
        '
        Me.tsbNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNext.Image = CType(resources.GetObject("tsbNext.Image"), System.Drawing.Image)
        Me.tsbNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNext.Name = "tsbNext"
        Me.tsbNext.Size = New System.Drawing.Size(23, 22)
        Me.tsbNext.Text = "Next Page"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrint.Text = "Print"
        '
        'tsbPreview
        '
        Me.tsbPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPreview.Image = CType(resources.GetObject("tsbPreview.Image"), System.Drawing.Image)
        Me.tsbPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPreview.Name = "tsbPreview"
        Me.tsbPreview.Size = New System.Drawing.Size(23, 22)
        Me.tsbPreview.Text = "Print Preview"
        '
        'tsbCopy
        '
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopy.Image = CType(resources.GetObject("tsbCopy.Image"), System.Drawing.Image)
        Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(23, 22)
        Me.tsbCopy.Text = "Copy"
        '
        'lstHistory
        '
        Me.lstHistory.Name = "lstHistory"
        Me.lstHistory.Size = New System.Drawing.Size(250, 25)
        Me.lstHistory.Visible = False
        '
        'tsbReload
        '
        Me.tsbReload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReload.Image = CType(resources.GetObject("tsbReload.Image"), System.Drawing.Image)
        Me.tsbReload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReload.Name = "tsbReload"
        Me.tsbReload.Size = New System.Drawing.Size(23, 22)
        Me.tsbReload.Text = "Reload"
        Me.tsbReload.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 25)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(47, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopy, Me.tsmSelectAll})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'tsmCopy
        '
        Me.tsmCopy.Name = "tsmCopy"
        Me.tsmCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmCopy.Size = New System.Drawing.Size(164, 22)
        Me.tsmCopy.Text = "Copy"
        '
        'tsmSelectAll
        '
        Me.tsmSelectAll.Name = "tsmSelectAll"
        Me.tsmSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.tsmSelectAll.Size = New System.Drawing.Size(164, 22)
        Me.tsmSelectAll.Text = "Select All"
        '
        'frmHelp
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1093, 537)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmHelp"
        Me.Text = "Activity Costs & Product Prices"
        Me.sptHelp.Panel1.ResumeLayout(False)
        Me.sptHelp.Panel2.ResumeLayout(False)
        CType(Me.sptHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sptHelp.ResumeLayout(False)
        Me.tbsView.ResumeLayout(False)
        Me.tabContents.ResumeLayout(False)
        Me.tabInd.ResumeLayout(False)
        Me.tabSearch.ResumeLayout(False)
        Me.tabSearch.PerformLayout()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsHelp.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tooHelp.ResumeLayout(False)
        Me.tooHelp.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sptHelp As System.Windows.Forms.SplitContainer
    Friend WithEvents tbsView As System.Windows.Forms.TabControl
    Friend WithEvents tabContents As System.Windows.Forms.TabPage
    Friend WithEvents tvwContents As System.Windows.Forms.TreeView
    Friend WithEvents tabInd As System.Windows.Forms.TabPage
    Friend WithEvents tabSearch As System.Windows.Forms.TabPage
    Friend WithEvents imgTreeview As System.Windows.Forms.ImageList
    Friend WithEvents picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents lstIndex As System.Windows.Forms.ListBox
    Friend WithEvents lstSearch As System.Windows.Forms.ListBox
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents imgIcon As System.Windows.Forms.ImageList
    Friend WithEvents prnForm As System.Drawing.Printing.PrintDocument
    Friend WithEvents diaPageSetup As System.Windows.Forms.PageSetupDialog
    Friend WithEvents diaPrint As System.Windows.Forms.PrintDialog
    Friend WithEvents prnReport As System.Drawing.Printing.PrintDocument
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tooHelp As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbHide As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrev As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstHistory As ToolStripComboBox
    Friend WithEvents cmsHelp As ContextMenuStrip
    Friend WithEvents tsmCopySelectedText As ToolStripMenuItem
    Friend WithEvents tsmCopyAsImage As ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsmCopy As ToolStripMenuItem
    Friend WithEvents tsbCopy As ToolStripButton
    Friend WithEvents tsmSelectAll As ToolStripMenuItem
    Friend WithEvents tsbReload As ToolStripButton
End Class
