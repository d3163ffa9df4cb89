<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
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
        Me.grpDelimiter = New System.Windows.Forms.GroupBox()
        Me.optDelTab = New System.Windows.Forms.RadioButton()
        Me.optDelComma = New System.Windows.Forms.RadioButton()
        Me.optDelSpace = New System.Windows.Forms.RadioButton()
        Me.optDelOther = New System.Windows.Forms.RadioButton()
        Me.txtDelOther = New System.Windows.Forms.TextBox()
        Me.chkHeader = New System.Windows.Forms.CheckBox()
        Me.chkRunInfo = New System.Windows.Forms.CheckBox()
        Me.chkColumnHeaders = New System.Windows.Forms.CheckBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.grpDelimiter.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDelimiter
        '
        Me.grpDelimiter.Controls.Add(Me.optDelTab)
        Me.grpDelimiter.Controls.Add(Me.optDelComma)
        Me.grpDelimiter.Controls.Add(Me.optDelSpace)
        Me.grpDelimiter.Controls.Add(Me.optDelOther)
        Me.grpDelimiter.Controls.Add(Me.txtDelOther)
        Me.grpDelimiter.Location = New System.Drawing.Point(12, 12)
        Me.grpDelimiter.Name = "grpDelimiter"
        Me.grpDelimiter.Size = New System.Drawing.Size(276, 76)
        Me.grpDelimiter.TabIndex = 0
        Me.grpDelimiter.TabStop = False
        Me.grpDelimiter.Text = "Delimiter"
        '
        'optDelTab
        '
        Me.optDelTab.Checked = True
        Me.optDelTab.Location = New System.Drawing.Point(12, 20)
        Me.optDelTab.Name = "optDelTab"
        Me.optDelTab.Size = New System.Drawing.Size(110, 20)
        Me.optDelTab.TabIndex = 0
        Me.optDelTab.TabStop = True
        Me.optDelTab.Text = "Tab"
        Me.optDelTab.UseVisualStyleBackColor = True
        '
        'optDelComma
        '
        Me.optDelComma.Location = New System.Drawing.Point(12, 44)
        Me.optDelComma.Name = "optDelComma"
        Me.optDelComma.Size = New System.Drawing.Size(110, 20)
        Me.optDelComma.TabIndex = 1
        Me.optDelComma.Text = "Comma"
        Me.optDelComma.UseVisualStyleBackColor = True
        '
        'optDelSpace
        '
        Me.optDelSpace.Location = New System.Drawing.Point(140, 20)
        Me.optDelSpace.Name = "optDelSpace"
        Me.optDelSpace.Size = New System.Drawing.Size(110, 20)
        Me.optDelSpace.TabIndex = 2
        Me.optDelSpace.Text = "Space"
        Me.optDelSpace.UseVisualStyleBackColor = True
        '
        'optDelOther
        '
        Me.optDelOther.Location = New System.Drawing.Point(140, 44)
        Me.optDelOther.Name = "optDelOther"
        Me.optDelOther.Size = New System.Drawing.Size(60, 20)
        Me.optDelOther.TabIndex = 3
        Me.optDelOther.Text = "Other:"
        Me.optDelOther.UseVisualStyleBackColor = True
        '
        'txtDelOther
        '
        Me.txtDelOther.Enabled = False
        Me.txtDelOther.Location = New System.Drawing.Point(204, 43)
        Me.txtDelOther.Name = "txtDelOther"
        Me.txtDelOther.Size = New System.Drawing.Size(50, 20)
        Me.txtDelOther.TabIndex = 4
        Me.txtDelOther.Text = ";"
        '
        'chkHeader
        '
        Me.chkHeader.Location = New System.Drawing.Point(24, 98)
        Me.chkHeader.Name = "chkHeader"
        Me.chkHeader.Size = New System.Drawing.Size(200, 20)
        Me.chkHeader.TabIndex = 1
        Me.chkHeader.Text = "Header"
        Me.chkHeader.UseVisualStyleBackColor = True
        '
        'chkRunInfo
        '
        Me.chkRunInfo.Location = New System.Drawing.Point(24, 122)
        Me.chkRunInfo.Name = "chkRunInfo"
        Me.chkRunInfo.Size = New System.Drawing.Size(200, 20)
        Me.chkRunInfo.TabIndex = 2
        Me.chkRunInfo.Text = "Run information"
        Me.chkRunInfo.UseVisualStyleBackColor = True
        '
        'chkColumnHeaders
        '
        Me.chkColumnHeaders.Checked = True
        Me.chkColumnHeaders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColumnHeaders.Location = New System.Drawing.Point(24, 146)
        Me.chkColumnHeaders.Name = "chkColumnHeaders"
        Me.chkColumnHeaders.Size = New System.Drawing.Size(200, 20)
        Me.chkColumnHeaders.TabIndex = 3
        Me.chkColumnHeaders.Text = "Column headers"
        Me.chkColumnHeaders.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(124, 180)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(79, 27)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(209, 180)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(79, 27)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmExport
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(300, 219)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.chkColumnHeaders)
        Me.Controls.Add(Me.chkRunInfo)
        Me.Controls.Add(Me.chkHeader)
        Me.Controls.Add(Me.grpDelimiter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export ASCII"
        Me.grpDelimiter.ResumeLayout(False)
        Me.grpDelimiter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpDelimiter As System.Windows.Forms.GroupBox
    Friend WithEvents optDelTab As System.Windows.Forms.RadioButton
    Friend WithEvents optDelComma As System.Windows.Forms.RadioButton
    Friend WithEvents optDelSpace As System.Windows.Forms.RadioButton
    Friend WithEvents optDelOther As System.Windows.Forms.RadioButton
    Friend WithEvents txtDelOther As System.Windows.Forms.TextBox
    Friend WithEvents chkHeader As System.Windows.Forms.CheckBox
    Friend WithEvents chkRunInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkColumnHeaders As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
