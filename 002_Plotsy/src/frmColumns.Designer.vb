<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColumns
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
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.cmbGroup = New System.Windows.Forms.ComboBox()
        Me.chkSort = New System.Windows.Forms.CheckBox()
        Me.lblUnSelected = New System.Windows.Forms.Label()
        Me.lstUnSelected = New System.Windows.Forms.ListBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.lblSelected = New System.Windows.Forms.Label()
        Me.lstSelected = New System.Windows.Forms.ListBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblGroup
        '
        Me.lblGroup.Location = New System.Drawing.Point(12, 12)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(50, 20)
        Me.lblGroup.TabIndex = 0
        Me.lblGroup.Text = "Group:"
        '
        'cmbGroup
        '
        Me.cmbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroup.Location = New System.Drawing.Point(64, 9)
        Me.cmbGroup.Name = "cmbGroup"
        Me.cmbGroup.Size = New System.Drawing.Size(200, 21)
        Me.cmbGroup.TabIndex = 1
        '
        'chkSort
        '
        Me.chkSort.Location = New System.Drawing.Point(280, 10)
        Me.chkSort.Name = "chkSort"
        Me.chkSort.Size = New System.Drawing.Size(120, 20)
        Me.chkSort.TabIndex = 2
        Me.chkSort.Text = "Sort by name"
        Me.chkSort.UseVisualStyleBackColor = True
        '
        'lblUnSelected
        '
        Me.lblUnSelected.Location = New System.Drawing.Point(12, 40)
        Me.lblUnSelected.Name = "lblUnSelected"
        Me.lblUnSelected.Size = New System.Drawing.Size(210, 18)
        Me.lblUnSelected.TabIndex = 3
        Me.lblUnSelected.Text = "Columns:"
        '
        'lstUnSelected
        '
        Me.lstUnSelected.IntegralHeight = False
        Me.lstUnSelected.Location = New System.Drawing.Point(12, 60)
        Me.lstUnSelected.Name = "lstUnSelected"
        Me.lstUnSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstUnSelected.Size = New System.Drawing.Size(210, 290)
        Me.lstUnSelected.TabIndex = 4
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(232, 160)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(56, 27)
        Me.cmdAdd.TabIndex = 5
        Me.cmdAdd.Text = ">"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(232, 195)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(56, 27)
        Me.cmdRemove.TabIndex = 6
        Me.cmdRemove.Text = "<"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'lblSelected
        '
        Me.lblSelected.Location = New System.Drawing.Point(298, 40)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(210, 18)
        Me.lblSelected.TabIndex = 7
        Me.lblSelected.Text = "Selected Columns:"
        '
        'lstSelected
        '
        Me.lstSelected.IntegralHeight = False
        Me.lstSelected.Location = New System.Drawing.Point(298, 60)
        Me.lstSelected.Name = "lstSelected"
        Me.lstSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelected.Size = New System.Drawing.Size(210, 290)
        Me.lstSelected.TabIndex = 8
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(344, 362)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(79, 27)
        Me.cmdOk.TabIndex = 9
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(429, 362)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(79, 27)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmColumns
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(520, 400)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lstSelected)
        Me.Controls.Add(Me.lblSelected)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.lstUnSelected)
        Me.Controls.Add(Me.lblUnSelected)
        Me.Controls.Add(Me.chkSort)
        Me.Controls.Add(Me.cmbGroup)
        Me.Controls.Add(Me.lblGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColumns"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add or Remove Series"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents cmbGroup As System.Windows.Forms.ComboBox
    Friend WithEvents chkSort As System.Windows.Forms.CheckBox
    Friend WithEvents lblUnSelected As System.Windows.Forms.Label
    Friend WithEvents lstUnSelected As System.Windows.Forms.ListBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents lstSelected As System.Windows.Forms.ListBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
