<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStyle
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
        Me.lblColours = New System.Windows.Forms.Label()
        Me.lstColours = New System.Windows.Forms.ListBox()
        Me.lblFonts = New System.Windows.Forms.Label()
        Me.lstFonts = New System.Windows.Forms.ListBox()
        Me.lblLineStyles = New System.Windows.Forms.Label()
        Me.lstLineStyles = New System.Windows.Forms.ListBox()
        Me.cmbLineType = New System.Windows.Forms.ComboBox()
        Me.numThickness = New System.Windows.Forms.NumericUpDown()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.dlgColour = New System.Windows.Forms.ColorDialog()
        Me.dlgFont = New System.Windows.Forms.FontDialog()
        CType(Me.numThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblColours
        '
        Me.lblColours.Location = New System.Drawing.Point(12, 9)
        Me.lblColours.Name = "lblColours"
        Me.lblColours.Size = New System.Drawing.Size(200, 18)
        Me.lblColours.TabIndex = 0
        Me.lblColours.Text = "Colours (double-click to change):"
        '
        'lstColours
        '
        Me.lstColours.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstColours.IntegralHeight = False
        Me.lstColours.ItemHeight = 18
        Me.lstColours.Location = New System.Drawing.Point(12, 28)
        Me.lstColours.Name = "lstColours"
        Me.lstColours.Size = New System.Drawing.Size(200, 340)
        Me.lstColours.TabIndex = 1
        '
        'lblFonts
        '
        Me.lblFonts.Location = New System.Drawing.Point(220, 9)
        Me.lblFonts.Name = "lblFonts"
        Me.lblFonts.Size = New System.Drawing.Size(200, 18)
        Me.lblFonts.TabIndex = 2
        Me.lblFonts.Text = "Fonts (double-click to change):"
        '
        'lstFonts
        '
        Me.lstFonts.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstFonts.IntegralHeight = False
        Me.lstFonts.ItemHeight = 26
        Me.lstFonts.Location = New System.Drawing.Point(220, 28)
        Me.lstFonts.Name = "lstFonts"
        Me.lstFonts.Size = New System.Drawing.Size(200, 340)
        Me.lstFonts.TabIndex = 3
        '
        'lblLineStyles
        '
        Me.lblLineStyles.Location = New System.Drawing.Point(428, 9)
        Me.lblLineStyles.Name = "lblLineStyles"
        Me.lblLineStyles.Size = New System.Drawing.Size(200, 18)
        Me.lblLineStyles.TabIndex = 4
        Me.lblLineStyles.Text = "Line types:"
        '
        'lstLineStyles
        '
        Me.lstLineStyles.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstLineStyles.IntegralHeight = False
        Me.lstLineStyles.ItemHeight = 18
        Me.lstLineStyles.Location = New System.Drawing.Point(428, 28)
        Me.lstLineStyles.Name = "lstLineStyles"
        Me.lstLineStyles.Size = New System.Drawing.Size(200, 310)
        Me.lstLineStyles.TabIndex = 5
        '
        'cmbLineType
        '
        Me.cmbLineType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLineType.Items.AddRange(New Object() {"Solid", "Dash", "Dot", "DashDot", "DashDotDot", "Custom"})
        Me.cmbLineType.Location = New System.Drawing.Point(428, 347)
        Me.cmbLineType.Name = "cmbLineType"
        Me.cmbLineType.Size = New System.Drawing.Size(120, 21)
        Me.cmbLineType.TabIndex = 6
        '
        'numThickness
        '
        Me.numThickness.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numThickness.Location = New System.Drawing.Point(556, 347)
        Me.numThickness.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.numThickness.Name = "numThickness"
        Me.numThickness.Size = New System.Drawing.Size(72, 20)
        Me.numThickness.TabIndex = 7
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(464, 380)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(79, 27)
        Me.cmdOk.TabIndex = 8
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(549, 380)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(79, 27)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmStyle
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(640, 419)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.numThickness)
        Me.Controls.Add(Me.cmbLineType)
        Me.Controls.Add(Me.lstLineStyles)
        Me.Controls.Add(Me.lblLineStyles)
        Me.Controls.Add(Me.lstFonts)
        Me.Controls.Add(Me.lblFonts)
        Me.Controls.Add(Me.lstColours)
        Me.Controls.Add(Me.lblColours)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStyle"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Styles"
        CType(Me.numThickness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblColours As System.Windows.Forms.Label
    Friend WithEvents lstColours As System.Windows.Forms.ListBox
    Friend WithEvents lblFonts As System.Windows.Forms.Label
    Friend WithEvents lstFonts As System.Windows.Forms.ListBox
    Friend WithEvents lblLineStyles As System.Windows.Forms.Label
    Friend WithEvents lstLineStyles As System.Windows.Forms.ListBox
    Friend WithEvents cmbLineType As System.Windows.Forms.ComboBox
    Friend WithEvents numThickness As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents dlgColour As System.Windows.Forms.ColorDialog
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
End Class
