<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEarlyStandReplacement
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
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtHarvBenefitOverride = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtHarvCostOverride = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblHarvUnitE = New System.Windows.Forms.Label
        Me.cmbRegimeE = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblHarvE = New System.Windows.Forms.Label
        Me.cmbProductsE = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.optHarvCalc = New System.Windows.Forms.RadioButton
        Me.optHarvOverride = New System.Windows.Forms.RadioButton
        Me.pnlRegime = New System.Windows.Forms.Panel
        Me.lblReplacementAge = New System.Windows.Forms.Label
        Me.pnlOverrideHarv = New System.Windows.Forms.Panel
        Me.grpBenefits = New System.Windows.Forms.GroupBox
        Me.grpCosts = New System.Windows.Forms.GroupBox
        Me.pnlOverrideSlv = New System.Windows.Forms.Panel
        Me.txtSilvCostOverride = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.optSilvOverride = New System.Windows.Forms.RadioButton
        Me.optSilvCalc = New System.Windows.Forms.RadioButton
        Me.chkESR = New System.Windows.Forms.CheckBox
        Me.pnlRegime.SuspendLayout()
        Me.pnlOverrideHarv.SuspendLayout()
        Me.grpBenefits.SuspendLayout()
        Me.grpCosts.SuspendLayout()
        Me.pnlOverrideSlv.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(284, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 13)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "$/ha"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(284, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 13)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "$/ha"
        '
        'txtHarvBenefitOverride
        '
        Me.txtHarvBenefitOverride.Location = New System.Drawing.Point(169, 7)
        Me.txtHarvBenefitOverride.Name = "txtHarvBenefitOverride"
        Me.txtHarvBenefitOverride.Size = New System.Drawing.Size(109, 20)
        Me.txtHarvBenefitOverride.TabIndex = 24
        Me.txtHarvBenefitOverride.Text = "0.00"
        Me.txtHarvBenefitOverride.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Harvesting Benefits:"
        '
        'txtHarvCostOverride
        '
        Me.txtHarvCostOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtHarvCostOverride.Location = New System.Drawing.Point(169, 33)
        Me.txtHarvCostOverride.Name = "txtHarvCostOverride"
        Me.txtHarvCostOverride.Size = New System.Drawing.Size(109, 20)
        Me.txtHarvCostOverride.TabIndex = 22
        Me.txtHarvCostOverride.Text = "0.00"
        Me.txtHarvCostOverride.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(18, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Harvesting Costs:"
        '
        'lblHarvUnitE
        '
        Me.lblHarvUnitE.AutoSize = True
        Me.lblHarvUnitE.Location = New System.Drawing.Point(230, 64)
        Me.lblHarvUnitE.Name = "lblHarvUnitE"
        Me.lblHarvUnitE.Size = New System.Drawing.Size(20, 13)
        Me.lblHarvUnitE.TabIndex = 40
        Me.lblHarvUnitE.Text = "yrs"
        '
        'cmbRegimeE
        '
        Me.cmbRegimeE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegimeE.FormattingEnabled = True
        Me.cmbRegimeE.Location = New System.Drawing.Point(116, 7)
        Me.cmbRegimeE.Name = "cmbRegimeE"
        Me.cmbRegimeE.Size = New System.Drawing.Size(232, 21)
        Me.cmbRegimeE.TabIndex = 33
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 37)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(52, 13)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "Products:"
        '
        'lblHarvE
        '
        Me.lblHarvE.AutoSize = True
        Me.lblHarvE.Location = New System.Drawing.Point(15, 64)
        Me.lblHarvE.Name = "lblHarvE"
        Me.lblHarvE.Size = New System.Drawing.Size(95, 13)
        Me.lblHarvE.TabIndex = 37
        Me.lblHarvE.Text = "Replacement Age:"
        '
        'cmbProductsE
        '
        Me.cmbProductsE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProductsE.FormattingEnabled = True
        Me.cmbProductsE.Location = New System.Drawing.Point(116, 34)
        Me.cmbProductsE.Name = "cmbProductsE"
        Me.cmbProductsE.Size = New System.Drawing.Size(232, 21)
        Me.cmbProductsE.TabIndex = 35
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(15, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(101, 13)
        Me.Label18.TabIndex = 34
        Me.Label18.Text = "Regime to Replace:"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(347, 405)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(83, 31)
        Me.cmdCancel.TabIndex = 47
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(258, 405)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(83, 31)
        Me.cmdOK.TabIndex = 46
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'optHarvCalc
        '
        Me.optHarvCalc.AutoSize = True
        Me.optHarvCalc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHarvCalc.Location = New System.Drawing.Point(11, 26)
        Me.optHarvCalc.Name = "optHarvCalc"
        Me.optHarvCalc.Size = New System.Drawing.Size(361, 17)
        Me.optHarvCalc.TabIndex = 49
        Me.optHarvCalc.Text = "Calculate Stand Replacement Costs and Benefits from another Regime:"
        Me.optHarvCalc.UseVisualStyleBackColor = True
        '
        'optHarvOverride
        '
        Me.optHarvOverride.AutoSize = True
        Me.optHarvOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHarvOverride.Location = New System.Drawing.Point(11, 149)
        Me.optHarvOverride.Name = "optHarvOverride"
        Me.optHarvOverride.Size = New System.Drawing.Size(285, 17)
        Me.optHarvOverride.TabIndex = 50
        Me.optHarvOverride.Text = "User Specified Stand Replacement Costs and Benefits:"
        Me.optHarvOverride.UseVisualStyleBackColor = True
        '
        'pnlRegime
        '
        Me.pnlRegime.Controls.Add(Me.lblReplacementAge)
        Me.pnlRegime.Controls.Add(Me.lblHarvUnitE)
        Me.pnlRegime.Controls.Add(Me.cmbRegimeE)
        Me.pnlRegime.Controls.Add(Me.Label14)
        Me.pnlRegime.Controls.Add(Me.lblHarvE)
        Me.pnlRegime.Controls.Add(Me.cmbProductsE)
        Me.pnlRegime.Controls.Add(Me.Label18)
        Me.pnlRegime.Enabled = False
        Me.pnlRegime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlRegime.Location = New System.Drawing.Point(26, 45)
        Me.pnlRegime.Name = "pnlRegime"
        Me.pnlRegime.Size = New System.Drawing.Size(366, 89)
        Me.pnlRegime.TabIndex = 51
        '
        'lblReplacementAge
        '
        Me.lblReplacementAge.AutoSize = True
        Me.lblReplacementAge.Location = New System.Drawing.Point(116, 64)
        Me.lblReplacementAge.Name = "lblReplacementAge"
        Me.lblReplacementAge.Size = New System.Drawing.Size(13, 13)
        Me.lblReplacementAge.TabIndex = 41
        Me.lblReplacementAge.Text = "0"
        '
        'pnlOverrideHarv
        '
        Me.pnlOverrideHarv.Controls.Add(Me.txtHarvCostOverride)
        Me.pnlOverrideHarv.Controls.Add(Me.Label11)
        Me.pnlOverrideHarv.Controls.Add(Me.txtHarvBenefitOverride)
        Me.pnlOverrideHarv.Controls.Add(Me.Label12)
        Me.pnlOverrideHarv.Controls.Add(Me.Label2)
        Me.pnlOverrideHarv.Controls.Add(Me.Label3)
        Me.pnlOverrideHarv.Enabled = False
        Me.pnlOverrideHarv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlOverrideHarv.Location = New System.Drawing.Point(26, 168)
        Me.pnlOverrideHarv.Name = "pnlOverrideHarv"
        Me.pnlOverrideHarv.Size = New System.Drawing.Size(366, 61)
        Me.pnlOverrideHarv.TabIndex = 52
        '
        'grpBenefits
        '
        Me.grpBenefits.Controls.Add(Me.pnlOverrideHarv)
        Me.grpBenefits.Controls.Add(Me.pnlRegime)
        Me.grpBenefits.Controls.Add(Me.optHarvOverride)
        Me.grpBenefits.Controls.Add(Me.optHarvCalc)
        Me.grpBenefits.Enabled = False
        Me.grpBenefits.ForeColor = System.Drawing.Color.Blue
        Me.grpBenefits.Location = New System.Drawing.Point(12, 44)
        Me.grpBenefits.Name = "grpBenefits"
        Me.grpBenefits.Size = New System.Drawing.Size(416, 238)
        Me.grpBenefits.TabIndex = 54
        Me.grpBenefits.TabStop = False
        Me.grpBenefits.Text = "Early Stand Replacement Harvesting Costs and Benefits"
        '
        'grpCosts
        '
        Me.grpCosts.Controls.Add(Me.pnlOverrideSlv)
        Me.grpCosts.Controls.Add(Me.optSilvOverride)
        Me.grpCosts.Controls.Add(Me.optSilvCalc)
        Me.grpCosts.Enabled = False
        Me.grpCosts.ForeColor = System.Drawing.Color.Blue
        Me.grpCosts.Location = New System.Drawing.Point(12, 288)
        Me.grpCosts.Name = "grpCosts"
        Me.grpCosts.Size = New System.Drawing.Size(416, 108)
        Me.grpCosts.TabIndex = 55
        Me.grpCosts.TabStop = False
        Me.grpCosts.Text = "Early Stand Replacement Silviculture Costs"
        '
        'pnlOverrideSlv
        '
        Me.pnlOverrideSlv.Controls.Add(Me.txtSilvCostOverride)
        Me.pnlOverrideSlv.Controls.Add(Me.Label1)
        Me.pnlOverrideSlv.Controls.Add(Me.Label5)
        Me.pnlOverrideSlv.Enabled = False
        Me.pnlOverrideSlv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlOverrideSlv.Location = New System.Drawing.Point(26, 63)
        Me.pnlOverrideSlv.Name = "pnlOverrideSlv"
        Me.pnlOverrideSlv.Size = New System.Drawing.Size(366, 35)
        Me.pnlOverrideSlv.TabIndex = 56
        '
        'txtSilvCostOverride
        '
        Me.txtSilvCostOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtSilvCostOverride.Location = New System.Drawing.Point(169, 7)
        Me.txtSilvCostOverride.Name = "txtSilvCostOverride"
        Me.txtSilvCostOverride.Size = New System.Drawing.Size(109, 20)
        Me.txtSilvCostOverride.TabIndex = 22
        Me.txtSilvCostOverride.Text = "0.00"
        Me.txtSilvCostOverride.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(284, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "$/ha"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(18, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Silviculture Costs:"
        '
        'optSilvOverride
        '
        Me.optSilvOverride.AutoSize = True
        Me.optSilvOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSilvOverride.Location = New System.Drawing.Point(11, 42)
        Me.optSilvOverride.Name = "optSilvOverride"
        Me.optSilvOverride.Size = New System.Drawing.Size(175, 17)
        Me.optSilvOverride.TabIndex = 55
        Me.optSilvOverride.Text = "User Specified Sivlicuture Costs"
        Me.optSilvOverride.UseVisualStyleBackColor = True
        '
        'optSilvCalc
        '
        Me.optSilvCalc.AutoSize = True
        Me.optSilvCalc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSilvCalc.Location = New System.Drawing.Point(11, 19)
        Me.optSilvCalc.Name = "optSilvCalc"
        Me.optSilvCalc.Size = New System.Drawing.Size(189, 17)
        Me.optSilvCalc.TabIndex = 54
        Me.optSilvCalc.Text = "Use Silviculture Costs from Regime"
        Me.optSilvCalc.UseVisualStyleBackColor = True
        '
        'chkESR
        '
        Me.chkESR.AutoSize = True
        Me.chkESR.Location = New System.Drawing.Point(23, 12)
        Me.chkESR.Name = "chkESR"
        Me.chkESR.Size = New System.Drawing.Size(146, 17)
        Me.chkESR.TabIndex = 56
        Me.chkESR.Text = "Early Stand Replacement"
        Me.chkESR.UseVisualStyleBackColor = True
        '
        'frmEarlyStandReplacement
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(436, 448)
        Me.Controls.Add(Me.chkESR)
        Me.Controls.Add(Me.grpCosts)
        Me.Controls.Add(Me.grpBenefits)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEarlyStandReplacement"
        Me.Text = "Early Stand Replacement"
        Me.pnlRegime.ResumeLayout(False)
        Me.pnlRegime.PerformLayout()
        Me.pnlOverrideHarv.ResumeLayout(False)
        Me.pnlOverrideHarv.PerformLayout()
        Me.grpBenefits.ResumeLayout(False)
        Me.grpBenefits.PerformLayout()
        Me.grpCosts.ResumeLayout(False)
        Me.grpCosts.PerformLayout()
        Me.pnlOverrideSlv.ResumeLayout(False)
        Me.pnlOverrideSlv.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtHarvBenefitOverride As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtHarvCostOverride As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbRegimeE As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblHarvE As System.Windows.Forms.Label
    Friend WithEvents cmbProductsE As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblHarvUnitE As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents optHarvCalc As System.Windows.Forms.RadioButton
    Friend WithEvents optHarvOverride As System.Windows.Forms.RadioButton
    Friend WithEvents pnlRegime As System.Windows.Forms.Panel
    Friend WithEvents pnlOverrideHarv As System.Windows.Forms.Panel
    Friend WithEvents grpBenefits As System.Windows.Forms.GroupBox
    Friend WithEvents grpCosts As System.Windows.Forms.GroupBox
    Friend WithEvents chkESR As System.Windows.Forms.CheckBox
    Friend WithEvents pnlOverrideSlv As System.Windows.Forms.Panel
    Friend WithEvents txtSilvCostOverride As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents optSilvOverride As System.Windows.Forms.RadioButton
    Friend WithEvents optSilvCalc As System.Windows.Forms.RadioButton
    Friend WithEvents lblReplacementAge As System.Windows.Forms.Label
End Class
