<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMonitor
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
        Me.lstMonitor = New System.Windows.Forms.ListBox()
        Me.butAdd = New System.Windows.Forms.Button()
        Me.butDelete = New System.Windows.Forms.Button()
        Me.grpMonitor = New System.Windows.Forms.GroupBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.butBrowse = New System.Windows.Forms.Button()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.chkIsMonitoring = New System.Windows.Forms.CheckBox()
        Me.chkLoadExisting = New System.Windows.Forms.CheckBox()
        Me.lblEvents = New System.Windows.Forms.Label()
        Me.chkOnCreate = New System.Windows.Forms.CheckBox()
        Me.chkOnModify = New System.Windows.Forms.CheckBox()
        Me.chkOnRename = New System.Windows.Forms.CheckBox()
        Me.chkOnDelete = New System.Windows.Forms.CheckBox()
        Me.chkBringToFront = New System.Windows.Forms.CheckBox()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.cmbTemplate = New System.Windows.Forms.ComboBox()
        Me.lblSelection = New System.Windows.Forms.Label()
        Me.cmbSelection = New System.Windows.Forms.ComboBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.grpMonitor.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstMonitor
        '
        Me.lstMonitor.FormattingEnabled = True
        Me.lstMonitor.IntegralHeight = False
        Me.lstMonitor.Location = New System.Drawing.Point(12, 12)
        Me.lstMonitor.Name = "lstMonitor"
        Me.lstMonitor.Size = New System.Drawing.Size(170, 290)
        Me.lstMonitor.TabIndex = 0
        '
        'butAdd
        '
        Me.butAdd.Location = New System.Drawing.Point(12, 310)
        Me.butAdd.Name = "butAdd"
        Me.butAdd.Size = New System.Drawing.Size(80, 27)
        Me.butAdd.TabIndex = 1
        Me.butAdd.Text = "Add"
        Me.butAdd.UseVisualStyleBackColor = True
        '
        'butDelete
        '
        Me.butDelete.Location = New System.Drawing.Point(102, 310)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(80, 27)
        Me.butDelete.TabIndex = 2
        Me.butDelete.Text = "Delete"
        Me.butDelete.UseVisualStyleBackColor = True
        '
        'grpMonitor
        '
        Me.grpMonitor.Controls.Add(Me.lblName)
        Me.grpMonitor.Controls.Add(Me.txtName)
        Me.grpMonitor.Controls.Add(Me.lblFolder)
        Me.grpMonitor.Controls.Add(Me.txtFolder)
        Me.grpMonitor.Controls.Add(Me.butBrowse)
        Me.grpMonitor.Controls.Add(Me.lblFilter)
        Me.grpMonitor.Controls.Add(Me.txtFilter)
        Me.grpMonitor.Controls.Add(Me.chkIsMonitoring)
        Me.grpMonitor.Controls.Add(Me.chkLoadExisting)
        Me.grpMonitor.Controls.Add(Me.lblEvents)
        Me.grpMonitor.Controls.Add(Me.chkOnCreate)
        Me.grpMonitor.Controls.Add(Me.chkOnModify)
        Me.grpMonitor.Controls.Add(Me.chkOnRename)
        Me.grpMonitor.Controls.Add(Me.chkOnDelete)
        Me.grpMonitor.Controls.Add(Me.chkBringToFront)
        Me.grpMonitor.Controls.Add(Me.lblTemplate)
        Me.grpMonitor.Controls.Add(Me.cmbTemplate)
        Me.grpMonitor.Controls.Add(Me.lblSelection)
        Me.grpMonitor.Controls.Add(Me.cmbSelection)
        Me.grpMonitor.Location = New System.Drawing.Point(194, 6)
        Me.grpMonitor.Name = "grpMonitor"
        Me.grpMonitor.Size = New System.Drawing.Size(354, 296)
        Me.grpMonitor.TabIndex = 3
        Me.grpMonitor.Text = "Monitor"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(10, 24)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(95, 13)
        Me.lblName.TabIndex = 4
        Me.lblName.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(110, 21)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(232, 20)
        Me.txtName.TabIndex = 5
        '
        'lblFolder
        '
        Me.lblFolder.AutoSize = True
        Me.lblFolder.Location = New System.Drawing.Point(10, 52)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(95, 13)
        Me.lblFolder.TabIndex = 6
        Me.lblFolder.Text = "Folder:"
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(110, 49)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(200, 20)
        Me.txtFolder.TabIndex = 7
        '
        'butBrowse
        '
        Me.butBrowse.Location = New System.Drawing.Point(314, 47)
        Me.butBrowse.Name = "butBrowse"
        Me.butBrowse.Size = New System.Drawing.Size(28, 23)
        Me.butBrowse.TabIndex = 8
        Me.butBrowse.Text = "..."
        Me.butBrowse.UseVisualStyleBackColor = True
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Location = New System.Drawing.Point(10, 80)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(95, 13)
        Me.lblFilter.TabIndex = 9
        Me.lblFilter.Text = "Filter:"
        '
        'txtFilter
        '
        Me.txtFilter.Location = New System.Drawing.Point(110, 77)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(232, 20)
        Me.txtFilter.TabIndex = 10
        '
        'chkIsMonitoring
        '
        Me.chkIsMonitoring.Location = New System.Drawing.Point(10, 104)
        Me.chkIsMonitoring.Name = "chkIsMonitoring"
        Me.chkIsMonitoring.Size = New System.Drawing.Size(330, 20)
        Me.chkIsMonitoring.TabIndex = 11
        Me.chkIsMonitoring.Text = "Monitoring on"
        Me.chkIsMonitoring.UseVisualStyleBackColor = True
        '
        'chkLoadExisting
        '
        Me.chkLoadExisting.Location = New System.Drawing.Point(10, 128)
        Me.chkLoadExisting.Name = "chkLoadExisting"
        Me.chkLoadExisting.Size = New System.Drawing.Size(330, 20)
        Me.chkLoadExisting.TabIndex = 12
        Me.chkLoadExisting.Text = "Load the files already in the folder"
        Me.chkLoadExisting.UseVisualStyleBackColor = True
        '
        'lblEvents
        '
        Me.lblEvents.AutoSize = True
        Me.lblEvents.Location = New System.Drawing.Point(10, 156)
        Me.lblEvents.Name = "lblEvents"
        Me.lblEvents.Size = New System.Drawing.Size(95, 13)
        Me.lblEvents.TabIndex = 13
        Me.lblEvents.Text = "Follow:"
        '
        'chkOnCreate
        '
        Me.chkOnCreate.Location = New System.Drawing.Point(110, 152)
        Me.chkOnCreate.Name = "chkOnCreate"
        Me.chkOnCreate.Size = New System.Drawing.Size(110, 20)
        Me.chkOnCreate.TabIndex = 14
        Me.chkOnCreate.Text = "New files"
        Me.chkOnCreate.UseVisualStyleBackColor = True
        '
        'chkOnModify
        '
        Me.chkOnModify.Location = New System.Drawing.Point(230, 152)
        Me.chkOnModify.Name = "chkOnModify"
        Me.chkOnModify.Size = New System.Drawing.Size(110, 20)
        Me.chkOnModify.TabIndex = 15
        Me.chkOnModify.Text = "Changes"
        Me.chkOnModify.UseVisualStyleBackColor = True
        '
        'chkOnRename
        '
        Me.chkOnRename.Location = New System.Drawing.Point(110, 174)
        Me.chkOnRename.Name = "chkOnRename"
        Me.chkOnRename.Size = New System.Drawing.Size(110, 20)
        Me.chkOnRename.TabIndex = 16
        Me.chkOnRename.Text = "Renames"
        Me.chkOnRename.UseVisualStyleBackColor = True
        '
        'chkOnDelete
        '
        Me.chkOnDelete.Location = New System.Drawing.Point(230, 174)
        Me.chkOnDelete.Name = "chkOnDelete"
        Me.chkOnDelete.Size = New System.Drawing.Size(110, 20)
        Me.chkOnDelete.TabIndex = 17
        Me.chkOnDelete.Text = "Deletions"
        Me.chkOnDelete.UseVisualStyleBackColor = True
        '
        'chkBringToFront
        '
        Me.chkBringToFront.Location = New System.Drawing.Point(10, 200)
        Me.chkBringToFront.Name = "chkBringToFront"
        Me.chkBringToFront.Size = New System.Drawing.Size(330, 20)
        Me.chkBringToFront.TabIndex = 18
        Me.chkBringToFront.Text = "Bring Plotsy to the front"
        Me.chkBringToFront.UseVisualStyleBackColor = True
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Location = New System.Drawing.Point(10, 232)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(95, 13)
        Me.lblTemplate.TabIndex = 19
        Me.lblTemplate.Text = "Input template:"
        '
        'cmbTemplate
        '
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.FormattingEnabled = True
        Me.cmbTemplate.Location = New System.Drawing.Point(110, 229)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(232, 21)
        Me.cmbTemplate.TabIndex = 20
        '
        'lblSelection
        '
        Me.lblSelection.AutoSize = True
        Me.lblSelection.Location = New System.Drawing.Point(10, 262)
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.Size = New System.Drawing.Size(95, 13)
        Me.lblSelection.TabIndex = 21
        Me.lblSelection.Text = "Select new data:"
        '
        'cmbSelection
        '
        Me.cmbSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelection.FormattingEnabled = True
        Me.cmbSelection.Location = New System.Drawing.Point(110, 259)
        Me.cmbSelection.Name = "cmbSelection"
        Me.cmbSelection.Size = New System.Drawing.Size(232, 21)
        Me.cmbSelection.TabIndex = 22
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(374, 310)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(83, 27)
        Me.cmdOk.TabIndex = 23
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(465, 310)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(83, 27)
        Me.cmdCancel.TabIndex = 24
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmMonitor
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(560, 349)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.grpMonitor)
        Me.Controls.Add(Me.butDelete)
        Me.Controls.Add(Me.butAdd)
        Me.Controls.Add(Me.lstMonitor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMonitor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Monitor Folders"
        Me.grpMonitor.ResumeLayout(False)
        Me.grpMonitor.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstMonitor As System.Windows.Forms.ListBox
    Friend WithEvents butAdd As System.Windows.Forms.Button
    Friend WithEvents butDelete As System.Windows.Forms.Button
    Friend WithEvents grpMonitor As System.Windows.Forms.GroupBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents butBrowse As System.Windows.Forms.Button
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents chkIsMonitoring As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoadExisting As System.Windows.Forms.CheckBox
    Friend WithEvents lblEvents As System.Windows.Forms.Label
    Friend WithEvents chkOnCreate As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnModify As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnRename As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkBringToFront As System.Windows.Forms.CheckBox
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelection As System.Windows.Forms.Label
    Friend WithEvents cmbSelection As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
