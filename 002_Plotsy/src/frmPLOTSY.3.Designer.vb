Partial Class frmPLOTSY
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsmMonitorFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tscOpenGraphTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbMonitorFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tscOpenDataSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscImportData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbImportData As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmSaveScreenLayoutDefaults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timStart As System.Windows.Forms.Timer
End Class
