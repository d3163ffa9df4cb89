<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductOverride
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProductOverride))
        Me.txtRate = New System.Windows.Forms.TextBox()
        Me.lblSpecl = New System.Windows.Forms.Label()
        Me.lblProdl = New System.Windows.Forms.Label()
        Me.lblTypel = New System.Windows.Forms.Label()
        Me.lblRatel = New System.Windows.Forms.Label()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.lblSubType = New System.Windows.Forms.Label()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.lblSpecies = New System.Windows.Forms.Label()
        Me.lblMOFrate = New System.Windows.Forms.Label()
        Me.cmdOverride = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdDefault = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtRate
        '
        Me.txtRate.Location = New System.Drawing.Point(92, 98)
        Me.txtRate.Name = "txtRate"
        Me.txtRate.Size = New System.Drawing.Size(94, 20)
        Me.txtRate.TabIndex = 0
        '
        'lblSpecl
        '
        Me.lblSpecl.AutoSize = True
        Me.lblSpecl.Location = New System.Drawing.Point(12, 23)
        Me.lblSpecl.Name = "lblSpecl"
        Me.lblSpecl.Size = New System.Drawing.Size(48, 13)
        Me.lblSpecl.TabIndex = 1
        Me.lblSpecl.Text = "Species:"
        '
        'lblProdl
        '
        Me.lblProdl.AutoSize = True
        Me.lblProdl.Location = New System.Drawing.Point(12, 49)
        Me.lblProdl.Name = "lblProdl"
        Me.lblProdl.Size = New System.Drawing.Size(47, 13)
        Me.lblProdl.TabIndex = 3
        Me.lblProdl.Text = "Product:"
        '
        'lblTypel
        '
        Me.lblTypel.AutoSize = True
        Me.lblTypel.Location = New System.Drawing.Point(12, 75)
        Me.lblTypel.Name = "lblTypel"
        Me.lblTypel.Size = New System.Drawing.Size(56, 13)
        Me.lblTypel.TabIndex = 5
        Me.lblTypel.Text = "Sub Type:"
        '
        'lblRatel
        '
        Me.lblRatel.AutoSize = True
        Me.lblRatel.Location = New System.Drawing.Point(12, 101)
        Me.lblRatel.Name = "lblRatel"
        Me.lblRatel.Size = New System.Drawing.Size(33, 13)
        Me.lblRatel.TabIndex = 7
        Me.lblRatel.Text = "Rate:"
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(192, 101)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(29, 13)
        Me.lblUnit.TabIndex = 8
        Me.lblUnit.Text = "$/m³"
        '
        'lblSubType
        '
        Me.lblSubType.AutoSize = True
        Me.lblSubType.Location = New System.Drawing.Point(91, 75)
        Me.lblSubType.Name = "lblSubType"
        Me.lblSubType.Size = New System.Drawing.Size(56, 13)
        Me.lblSubType.TabIndex = 6
        Me.lblSubType.Text = "Sub Type:"
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Location = New System.Drawing.Point(91, 49)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(47, 13)
        Me.lblProduct.TabIndex = 4
        Me.lblProduct.Text = "Product:"
        '
        'lblSpecies
        '
        Me.lblSpecies.AutoSize = True
        Me.lblSpecies.Location = New System.Drawing.Point(91, 23)
        Me.lblSpecies.Name = "lblSpecies"
        Me.lblSpecies.Size = New System.Drawing.Size(48, 13)
        Me.lblSpecies.TabIndex = 2
        Me.lblSpecies.Text = "Species:"
        '
        'lblMOFrate
        '
        Me.lblMOFrate.AutoSize = True
        Me.lblMOFrate.Location = New System.Drawing.Point(91, 127)
        Me.lblMOFrate.Name = "lblMOFrate"
        Me.lblMOFrate.Size = New System.Drawing.Size(33, 13)
        Me.lblMOFrate.TabIndex = 9
        Me.lblMOFrate.Text = "Rate:"
        '
        'cmdOverride
        '
        Me.cmdOverride.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOverride.Location = New System.Drawing.Point(169, 158)
        Me.cmdOverride.Name = "cmdOverride"
        Me.cmdOverride.Size = New System.Drawing.Size(83, 31)
        Me.cmdOverride.TabIndex = 10
        Me.cmdOverride.Text = "OK"
        Me.cmdOverride.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 127)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Default Value:"
        '
        'cmdDefault
        '
        Me.cmdDefault.Location = New System.Drawing.Point(12, 158)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.Size = New System.Drawing.Size(109, 31)
        Me.cmdDefault.TabIndex = 12
        Me.cmdDefault.Text = "Use Default"
        Me.cmdDefault.UseVisualStyleBackColor = True
        '
        'frmProductOverride
        '
        Me.AcceptButton = Me.cmdOverride
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdOverride
        Me.ClientSize = New System.Drawing.Size(264, 201)
        Me.Controls.Add(Me.cmdDefault)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdOverride)
        Me.Controls.Add(Me.lblMOFrate)
        Me.Controls.Add(Me.lblSubType)
        Me.Controls.Add(Me.lblProduct)
        Me.Controls.Add(Me.lblSpecies)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.lblRatel)
        Me.Controls.Add(Me.lblTypel)
        Me.Controls.Add(Me.lblProdl)
        Me.Controls.Add(Me.lblSpecl)
        Me.Controls.Add(Me.txtRate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProductOverride"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Override Product Value"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents lblSpecl As System.Windows.Forms.Label
    Friend WithEvents lblProdl As System.Windows.Forms.Label
    Friend WithEvents lblTypel As System.Windows.Forms.Label
    Friend WithEvents lblRatel As System.Windows.Forms.Label
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents lblSubType As System.Windows.Forms.Label
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents lblSpecies As System.Windows.Forms.Label
    Friend WithEvents lblMOFrate As System.Windows.Forms.Label
    Friend WithEvents cmdOverride As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdDefault As System.Windows.Forms.Button
End Class
