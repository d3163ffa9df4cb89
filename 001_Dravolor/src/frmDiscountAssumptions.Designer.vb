<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiscountAssumptions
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
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.grpDiscount = New System.Windows.Forms.GroupBox()
        Me.lblReinvestment = New System.Windows.Forms.Label()
        Me.txtReinvestment = New System.Windows.Forms.TextBox()
        Me.txtSunkDeflationRate = New System.Windows.Forms.TextBox()
        Me.chkFTG = New System.Windows.Forms.CheckBox()
        Me.lblSunk = New System.Windows.Forms.Label()
        Me.chkFinancial = New System.Windows.Forms.CheckBox()
        Me.txtRealIncDuration = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkSunkCosts = New System.Windows.Forms.CheckBox()
        Me.txtRealCostInc = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDiscountRate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRealPriceInc = New System.Windows.Forms.TextBox()
        Me.chkAutoName = New System.Windows.Forms.CheckBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.grpDiscount.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(434, 253)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(83, 31)
        Me.cmdCancel.TabIndex = 28
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'grpDiscount
        '
        Me.grpDiscount.Controls.Add(Me.lblReinvestment)
        Me.grpDiscount.Controls.Add(Me.txtReinvestment)
        Me.grpDiscount.Controls.Add(Me.txtSunkDeflationRate)
        Me.grpDiscount.Controls.Add(Me.chkFTG)
        Me.grpDiscount.Controls.Add(Me.lblSunk)
        Me.grpDiscount.Controls.Add(Me.chkFinancial)
        Me.grpDiscount.Controls.Add(Me.txtRealIncDuration)
        Me.grpDiscount.Controls.Add(Me.Label8)
        Me.grpDiscount.Controls.Add(Me.chkSunkCosts)
        Me.grpDiscount.Controls.Add(Me.txtRealCostInc)
        Me.grpDiscount.Controls.Add(Me.Label2)
        Me.grpDiscount.Controls.Add(Me.Label4)
        Me.grpDiscount.Controls.Add(Me.txtDiscountRate)
        Me.grpDiscount.Controls.Add(Me.Label3)
        Me.grpDiscount.Controls.Add(Me.txtRealPriceInc)
        Me.grpDiscount.Location = New System.Drawing.Point(6, 12)
        Me.grpDiscount.Name = "grpDiscount"
        Me.grpDiscount.Size = New System.Drawing.Size(511, 180)
        Me.grpDiscount.TabIndex = 27
        Me.grpDiscount.TabStop = False
        Me.grpDiscount.Text = "Discount Assumptions"
        '
        'lblReinvestment
        '
        Me.lblReinvestment.AutoSize = True
        Me.lblReinvestment.Location = New System.Drawing.Point(267, 29)
        Me.lblReinvestment.Name = "lblReinvestment"
        Me.lblReinvestment.Size = New System.Drawing.Size(118, 13)
        Me.lblReinvestment.TabIndex = 15
        Me.lblReinvestment.Text = "Reinvestment Rate (%):"
        '
        'txtReinvestment
        '
        Me.txtReinvestment.Location = New System.Drawing.Point(432, 26)
        Me.txtReinvestment.Name = "txtReinvestment"
        Me.txtReinvestment.Size = New System.Drawing.Size(66, 20)
        Me.txtReinvestment.TabIndex = 16
        Me.txtReinvestment.Text = "2.0"
        Me.txtReinvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSunkDeflationRate
        '
        Me.txtSunkDeflationRate.Location = New System.Drawing.Point(432, 52)
        Me.txtSunkDeflationRate.Name = "txtSunkDeflationRate"
        Me.txtSunkDeflationRate.Size = New System.Drawing.Size(66, 20)
        Me.txtSunkDeflationRate.TabIndex = 13
        Me.txtSunkDeflationRate.Text = "2.0"
        Me.txtSunkDeflationRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkFTG
        '
        Me.chkFTG.Location = New System.Drawing.Point(13, 135)
        Me.chkFTG.Name = "chkFTG"
        Me.chkFTG.Size = New System.Drawing.Size(453, 34)
        Me.chkFTG.TabIndex = 14
        Me.chkFTG.Text = "Apply Regeneration Costs at Harvest (surveys, site prep., tree improvement, plant" &
    "ing, and brush removal) "
        Me.chkFTG.UseVisualStyleBackColor = True
        '
        'lblSunk
        '
        Me.lblSunk.AutoSize = True
        Me.lblSunk.Location = New System.Drawing.Point(267, 55)
        Me.lblSunk.Name = "lblSunk"
        Me.lblSunk.Size = New System.Drawing.Size(95, 13)
        Me.lblSunk.TabIndex = 12
        Me.lblSunk.Text = "Deflation Rate (%):"
        '
        'chkFinancial
        '
        Me.chkFinancial.AutoSize = True
        Me.chkFinancial.Location = New System.Drawing.Point(270, 106)
        Me.chkFinancial.Name = "chkFinancial"
        Me.chkFinancial.Size = New System.Drawing.Size(169, 17)
        Me.chkFinancial.TabIndex = 11
        Me.chkFinancial.Text = "Financial Analysis (include tax)"
        Me.chkFinancial.UseVisualStyleBackColor = True
        '
        'txtRealIncDuration
        '
        Me.txtRealIncDuration.Location = New System.Drawing.Point(175, 104)
        Me.txtRealIncDuration.Name = "txtRealIncDuration"
        Me.txtRealIncDuration.Size = New System.Drawing.Size(66, 20)
        Me.txtRealIncDuration.TabIndex = 10
        Me.txtRealIncDuration.Text = "25"
        Me.txtRealIncDuration.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 107)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(141, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Real Increase Duration (yrs):"
        '
        'chkSunkCosts
        '
        Me.chkSunkCosts.AutoSize = True
        Me.chkSunkCosts.Location = New System.Drawing.Point(270, 83)
        Me.chkSunkCosts.Name = "chkSunkCosts"
        Me.chkSunkCosts.Size = New System.Drawing.Size(180, 17)
        Me.chkSunkCosts.TabIndex = 8
        Me.chkSunkCosts.Text = "Include Sunk Costs and Benefits"
        Me.chkSunkCosts.UseVisualStyleBackColor = True
        '
        'txtRealCostInc
        '
        Me.txtRealCostInc.Location = New System.Drawing.Point(175, 78)
        Me.txtRealCostInc.Name = "txtRealCostInc"
        Me.txtRealCostInc.Size = New System.Drawing.Size(66, 20)
        Me.txtRealCostInc.TabIndex = 5
        Me.txtRealCostInc.Text = "0.0"
        Me.txtRealCostInc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Discount Rate (%):"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Real Cost Increase (%):"
        '
        'txtDiscountRate
        '
        Me.txtDiscountRate.Location = New System.Drawing.Point(175, 26)
        Me.txtDiscountRate.Name = "txtDiscountRate"
        Me.txtDiscountRate.Size = New System.Drawing.Size(66, 20)
        Me.txtDiscountRate.TabIndex = 1
        Me.txtDiscountRate.Text = "4.0"
        Me.txtDiscountRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Real Price Increase (%):"
        '
        'txtRealPriceInc
        '
        Me.txtRealPriceInc.Location = New System.Drawing.Point(175, 52)
        Me.txtRealPriceInc.Name = "txtRealPriceInc"
        Me.txtRealPriceInc.Size = New System.Drawing.Size(66, 20)
        Me.txtRealPriceInc.TabIndex = 3
        Me.txtRealPriceInc.Text = "0.0"
        Me.txtRealPriceInc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkAutoName
        '
        Me.chkAutoName.AutoSize = True
        Me.chkAutoName.Location = New System.Drawing.Point(19, 205)
        Me.chkAutoName.Name = "chkAutoName"
        Me.chkAutoName.Size = New System.Drawing.Size(185, 17)
        Me.chkAutoName.TabIndex = 26
        Me.chkAutoName.Text = "Rename discount assumptions to:"
        Me.chkAutoName.UseVisualStyleBackColor = True
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(19, 224)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(485, 20)
        Me.txtName.TabIndex = 25
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(345, 253)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(83, 31)
        Me.cmdOK.TabIndex = 24
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmDiscountAssumptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(529, 292)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.grpDiscount)
        Me.Controls.Add(Me.chkAutoName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiscountAssumptions"
        Me.Text = "Discount Assumptions"
        Me.grpDiscount.ResumeLayout(False)
        Me.grpDiscount.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents grpDiscount As System.Windows.Forms.GroupBox
    Friend WithEvents txtSunkDeflationRate As System.Windows.Forms.TextBox
    Friend WithEvents chkFTG As System.Windows.Forms.CheckBox
    Friend WithEvents lblSunk As System.Windows.Forms.Label
    Friend WithEvents chkFinancial As System.Windows.Forms.CheckBox
    Friend WithEvents txtRealIncDuration As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkSunkCosts As System.Windows.Forms.CheckBox
    Friend WithEvents txtRealCostInc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDiscountRate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRealPriceInc As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoName As System.Windows.Forms.CheckBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblReinvestment As System.Windows.Forms.Label
    Friend WithEvents txtReinvestment As System.Windows.Forms.TextBox
End Class
