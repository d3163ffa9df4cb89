' Holds the designer-declared part of the main window: the menu, toolbar, tab pages, edit controls
' and other components wired with WithEvents, plus private fields for current tab and picture,
' hover state and screen rectangles. The constructor builds the controls through
' InitializeComponent before anything else touches them, and the Exit menu item closes the form.
' Importing modDRAVOLOR lets its members be used here without qualification.
Imports Dravolor.modDRAVOLOR

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDravolor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both hover-state integers live for the life of the form and persist between events; overType
    ''' starts at 0 but curBenefitHotSpot starts at -1, so code that resets them has to restore
    ''' these two different values to match the initial state.
    ''' </summary>
    Private overType As Integer = 0
    Private curBenefitHotSpot As Integer = -1

    ''' <summary>
    ''' Rectangle is a structure, so these four and rectChkBox start as zero-sized rectangles at the
    ''' origin rather than Nothing; a Contains test against one before it is assigned returns False
    ''' for every point, since a zero width leaves no x inside it.
    ''' </summary>
    Private rectHelp As Rectangle
    Private rectFormula As Rectangle
    Private rectMore As Rectangle
    Private rectExpand As Rectangle

    Private rectChkBox As Rectangle


    ''' <summary>
    ''' Initialized to an empty String instead of Nothing, so concatenation or Length on it works
    ''' before any title is assigned.
    ''' </summary>
    Private glbTitle As String = ""


    ''' <summary>
    ''' These reference fields start as Nothing and stay so until assigned, so any code reading them
    ''' has to handle that case.
    ''' </summary>
    Private TabCurrent As TabPage
    Private PicCurrent As PictureBox
    ''' <summary>
    ''' Created by its field initializer, which runs before the constructor body and so before
    ''' InitializeComponent; the object already exists while the controls are being built.
    ''' </summary>
    Dim hlMain As New modHighlight.clsHighlight

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these fields with Handles clauses; assigning a new object
    ''' to one of these fields moves those handlers to the new object, and a field that is Nothing
    ''' raises no events.
    ''' </summary>
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tabsMain As System.Windows.Forms.TabControl
    Friend WithEvents tabCompare As System.Windows.Forms.TabPage
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnl0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnl1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tooMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCopyReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabCost As System.Windows.Forms.TabPage
    Friend WithEvents tabRegime As System.Windows.Forms.TabPage
    Friend WithEvents tabBenefits As System.Windows.Forms.TabPage
    Friend WithEvents tabResults As System.Windows.Forms.TabPage
    Friend WithEvents mnuBatch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnl2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbPlotsy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbParentApp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbBatch As System.Windows.Forms.ToolStripButton
    Friend WithEvents stpStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lstEdit As System.Windows.Forms.ListBox
    Friend WithEvents txtEdit As System.Windows.Forms.TextBox
    Friend WithEvents vscAll As System.Windows.Forms.VScrollBar
    Friend WithEvents pnlForm As System.Windows.Forms.Panel
    ''' <summary>
    ''' Declared WithEvents like the controls, so its events reach any method in the class that
    ''' names it in a Handles clause.
    ''' </summary>
    Friend WithEvents watchTemp As System.IO.FileSystemWatcher
    Friend WithEvents tipEcon As System.Windows.Forms.ToolTip
    Friend WithEvents picCompare As System.Windows.Forms.PictureBox
    Friend WithEvents tabSensitivity As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As Label
    Friend WithEvents cmbBEC As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmbDistrict As ComboBox
    Friend WithEvents cmbSensitivity As ComboBox
    Friend WithEvents sptRegime As System.Windows.Forms.SplitContainer
    Friend WithEvents mnuUnlockRegimeVars As ToolStripMenuItem
    Friend WithEvents mncSelectAll As ToolStripMenuItem
    Friend WithEvents mncCopy As ToolStripMenuItem
    Friend WithEvents mncCopyAsImage As ToolStripMenuItem
    Friend WithEvents mnuSelectAll As ToolStripMenuItem
    Friend WithEvents DiscountAssumptiuonsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsmDiscountAssumptionsLoad As ToolStripMenuItem
    Friend WithEvents tsmDiscountAssumptionsEdit As ToolStripMenuItem
    Friend WithEvents tsmDiscountAssumptionsCreate As ToolStripMenuItem
    Friend WithEvents tsmDiscountAssumptionsRemove As ToolStripMenuItem
    Friend WithEvents tsmDiscountAssumptionsSave As ToolStripMenuItem
    Friend WithEvents mnuRemoveRegime As ToolStripMenuItem
    Friend WithEvents mncReportSaveCSV As ToolStripMenuItem
    Friend WithEvents mncReportPDF As ToolStripMenuItem
    Friend WithEvents mnuShowCalendarYear As ToolStripMenuItem
    Friend WithEvents txtIRR As TextBox
    Friend WithEvents mnuRenameRegime As ToolStripMenuItem
    Friend WithEvents tsbRenameRegime As ToolStripButton
    Friend WithEvents mnuExportRegime As ToolStripMenuItem
    Friend WithEvents mnuImportRegime As ToolStripMenuItem
    Friend WithEvents mnuShowIncIRR As ToolStripMenuItem
    Friend WithEvents mnuShowReinvestmentIRR As ToolStripMenuItem
    Friend WithEvents tsmNewProject As ToolStripMenuItem
    Friend WithEvents imgMsg As ImageList
    Friend WithEvents hlp As HelpProvider
    Friend WithEvents tsbHelpInternal As ToolStripMenuItem
    Friend WithEvents mnuShowEarlyStandReplacement As ToolStripMenuItem
    Friend WithEvents txtOAF2 As TextBox
    Friend WithEvents lblOAF2 As Label
    Friend WithEvents txtOAF1 As TextBox
    Friend WithEvents lblOAF1 As Label
    Friend WithEvents lblProgramYear As ToolStripStatusLabel
    Friend WithEvents tsmChangeActiviesYear As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmWhatsNew As ToolStripMenuItem

    ''' <summary>
    ''' InitializeComponent creates and lays out the designer controls; until it returns the
    ''' WithEvents fields are Nothing, so any setup that touches them has to come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, where a handler can cancel the close by setting Cancel, and then
    ''' FormClosed; it ends the program only when this form is the one the application was started
    ''' with.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

End Class
