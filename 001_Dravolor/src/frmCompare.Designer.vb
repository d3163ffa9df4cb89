<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompare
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
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtBenefitOverride = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCostOverride = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBaseYear = New System.Windows.Forms.Label()
        Me.lblHarvUnitE = New System.Windows.Forms.Label()
        Me.cmbRegimeE = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblHarvE = New System.Windows.Forms.Label()
        Me.cmbProductsE = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.chkNone = New System.Windows.Forms.RadioButton()
        Me.chkRegime = New System.Windows.Forms.RadioButton()
        Me.chkCustom = New System.Windows.Forms.RadioButton()
        Me.pnlRegime = New System.Windows.Forms.Panel()
        Me.pnlCustom = New System.Windows.Forms.Panel()
        Me.pnlWarning = New System.Windows.Forms.Panel()
        Me.pnlRegime.SuspendLayout()
        Me.pnlCustom.SuspendLayout()
        Me.pnlWarning.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(231, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 13)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "$/ha"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(231, 10)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 13)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "$/ha"
        '
        'txtBenefitOverride
        '
        Me.txtBenefitOverride.Location = New System.Drawing.Point(116, 33)
        Me.txtBenefitOverride.Name = "txtBenefitOverride"
        Me.txtBenefitOverride.Size = New System.Drawing.Size(109, 20)
        Me.txtBenefitOverride.TabIndex = 24
        Me.txtBenefitOverride.Text = "0.00"
        Me.txtBenefitOverride.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Benefits:"
        '
        'txtCostOverride
        '
        Me.txtCostOverride.Location = New System.Drawing.Point(116, 7)
        Me.txtCostOverride.Name = "txtCostOverride"
        Me.txtCostOverride.Size = New System.Drawing.Size(109, 20)
        Me.txtCostOverride.TabIndex = 22
        Me.txtCostOverride.Text = "0.00"
        Me.txtCostOverride.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Costs:"
        '
        'lblBaseYear
        '
        Me.lblBaseYear.AutoSize = True
        Me.lblBaseYear.Location = New System.Drawing.Point(113, 64)
        Me.lblBaseYear.Name = "lblBaseYear"
        Me.lblBaseYear.Size = New System.Drawing.Size(56, 13)
        Me.lblBaseYear.TabIndex = 42
        Me.lblBaseYear.Text = "Base Year"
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
        Me.lblHarvE.Size = New System.Drawing.Size(59, 13)
        Me.lblHarvE.TabIndex = 37
        Me.lblHarvE.Text = "Harvest at:"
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
        Me.Label18.Size = New System.Drawing.Size(46, 13)
        Me.Label18.TabIndex = 34
        Me.Label18.Text = "Regime:"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(311, 304)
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
        Me.cmdOK.Location = New System.Drawing.Point(222, 304)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(83, 31)
        Me.cmdOK.TabIndex = 46
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(24, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblWarning.Size = New System.Drawing.Size(324, 51)
        Me.lblWarning.TabIndex = 43
        Me.lblWarning.Text = "WARNING:  The base year selected is not available in the your regime.  Please reg" & _
            "enerate this regime with single year steps." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblWarning.Visible = False
        '
        'chkNone
        '
        Me.chkNone.AutoSize = True
        Me.chkNone.Location = New System.Drawing.Point(12, 12)
        Me.chkNone.Name = "chkNone"
        Me.chkNone.Size = New System.Drawing.Size(132, 17)
        Me.chkNone.TabIndex = 48
        Me.chkNone.Text = "No stand replacement."
        Me.chkNone.UseVisualStyleBackColor = True
        '
        'chkRegime
        '
        Me.chkRegime.AutoSize = True
        Me.chkRegime.Location = New System.Drawing.Point(12, 48)
        Me.chkRegime.Name = "chkRegime"
        Me.chkRegime.Size = New System.Drawing.Size(270, 17)
        Me.chkRegime.TabIndex = 49
        Me.chkRegime.Text = "Calculate Stand Replacement from another Regime:"
        Me.chkRegime.UseVisualStyleBackColor = True
        '
        'chkCustom
        '
        Me.chkCustom.AutoSize = True
        Me.chkCustom.Location = New System.Drawing.Point(12, 160)
        Me.chkCustom.Name = "chkCustom"
        Me.chkCustom.Size = New System.Drawing.Size(285, 17)
        Me.chkCustom.TabIndex = 50
        Me.chkCustom.Text = "User Specified Stand Replacement Costs and Benefits:"
        Me.chkCustom.UseVisualStyleBackColor = True
        '
        'pnlRegime
        '
        Me.pnlRegime.Controls.Add(Me.lblBaseYear)
        Me.pnlRegime.Controls.Add(Me.lblHarvUnitE)
        Me.pnlRegime.Controls.Add(Me.cmbRegimeE)
        Me.pnlRegime.Controls.Add(Me.Label14)
        Me.pnlRegime.Controls.Add(Me.lblHarvE)
        Me.pnlRegime.Controls.Add(Me.cmbProductsE)
        Me.pnlRegime.Controls.Add(Me.Label18)
        Me.pnlRegime.Location = New System.Drawing.Point(27, 64)
        Me.pnlRegime.Name = "pnlRegime"
        Me.pnlRegime.Size = New System.Drawing.Size(366, 84)
        Me.pnlRegime.TabIndex = 51
        '
        'pnlCustom
        '
        Me.pnlCustom.Controls.Add(Me.txtCostOverride)
        Me.pnlCustom.Controls.Add(Me.Label11)
        Me.pnlCustom.Controls.Add(Me.txtBenefitOverride)
        Me.pnlCustom.Controls.Add(Me.Label2)
        Me.pnlCustom.Controls.Add(Me.Label12)
        Me.pnlCustom.Controls.Add(Me.Label3)
        Me.pnlCustom.Location = New System.Drawing.Point(27, 176)
        Me.pnlCustom.Name = "pnlCustom"
        Me.pnlCustom.Size = New System.Drawing.Size(366, 59)
        Me.pnlCustom.TabIndex = 52
        '
        'pnlWarning
        '
        Me.pnlWarning.Controls.Add(Me.lblWarning)
        Me.pnlWarning.Location = New System.Drawing.Point(27, 244)
        Me.pnlWarning.Name = "pnlWarning"
        Me.pnlWarning.Size = New System.Drawing.Size(365, 52)
        Me.pnlWarning.TabIndex = 53
        '
        'frmCompare
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(400, 347)
        Me.Controls.Add(Me.pnlWarning)
        Me.Controls.Add(Me.pnlCustom)
        Me.Controls.Add(Me.pnlRegime)
        Me.Controls.Add(Me.chkCustom)
        Me.Controls.Add(Me.chkRegime)
        Me.Controls.Add(Me.chkNone)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCompare"
        Me.Text = "Early Stand Replacement"
        Me.pnlRegime.ResumeLayout(False)
        Me.pnlRegime.PerformLayout()
        Me.pnlCustom.ResumeLayout(False)
        Me.pnlCustom.PerformLayout()
        Me.pnlWarning.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtBenefitOverride As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCostOverride As System.Windows.Forms.TextBox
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
    Friend WithEvents lblBaseYear As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents chkNone As System.Windows.Forms.RadioButton
    Friend WithEvents chkRegime As System.Windows.Forms.RadioButton
    Friend WithEvents chkCustom As System.Windows.Forms.RadioButton
    Friend WithEvents pnlRegime As System.Windows.Forms.Panel
    Friend WithEvents pnlCustom As System.Windows.Forms.Panel
    Friend WithEvents pnlWarning As System.Windows.Forms.Panel
End Class
