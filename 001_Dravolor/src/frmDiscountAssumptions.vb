''' <summary>
''' Shows and edits one discount assumptions object in a dialog. ShowDiscountAssumptions must run
''' first: it stores the object in curDiscountAssumptions and loads the controls, showing each rate
''' as a percentage with one decimal. Each text box commits its value when it loses focus, clamping
''' it to a fixed range and posting a warning through AddMsg. Each check box writes its flag at
''' once, and every handler then refreshes the name box through UpdateName. The OK button only moves
''' focus so the last edited box commits, and F1 and the title-bar help button open the same help
''' topic.
''' </summary>
Public Class frmDiscountAssumptions
    ''' <summary>
    ''' Every handler reads and writes this object, so it must be set by ShowDiscountAssumptions
    ''' before any control event fires.
    ''' </summary>
    Dim curDiscountAssumptions As clsDiscountAssumptions

    Friend Sub ShowDiscountAssumptions(ByRef dis As clsDiscountAssumptions)
        curDiscountAssumptions = dis
        With curDiscountAssumptions
            ' With Nothing, only the name box is disabled and every other control keeps its
            ' current state.
            If curDiscountAssumptions Is Nothing Then
                txtName.Enabled = False
            Else
                ' Stored rates are fractions, so 0.055 is shown as "5.5".
                txtDiscountRate.Text = (.DiscountRate * 100).ToString("0.0")
                txtReinvestment.Text = (.ReinvestmentRate * 100).ToString("0.0")
                txtSunkDeflationRate.Text = (.DeflationRate * 100).ToString("0.0")
                txtRealCostInc.Text = (.RealCostInc * 100).ToString("0.0")
                txtRealPriceInc.Text = (.RealPriceInc * 100).ToString("0.0")
                txtRealIncDuration.Text = .RealIncDuration.ToString("0")
                txtName.Text = .OverrideName
                ' Setting Checked fires chkAutoName_CheckedChanged when the value changes, and
                ' that handler enables txtName from the check alone.
                chkAutoName.Checked = .UserOverride
                ' This runs after the check box is set so it overrides that handler's enabling and
                ' also honours Editable.
                txtName.Enabled = .UserOverride And .Editable
                ' These assignments also fire their CheckedChanged handlers, which write the same
                ' value back into the object.
                chkSunkCosts.Checked = .IncludeSunkCostsBenefits
                chkFinancial.Checked = .FinancialAnalysis
                chkFTG.Checked = .RegenCostAtHarvest
                grpDiscount.Enabled = .Editable
                chkAutoName.Enabled = .Editable
            End If
        End With
        If curDiscountAssumptions IsNot Nothing Then UpdateName()
    End Sub


    Private Sub txtName_Leave(sender As Object, e As EventArgs) Handles txtName.Leave
        ' A checked chkAutoName means the user supplies the name, so only then is the typed text
        ' kept as OverrideName.
        If chkAutoName.Checked Then
            curDiscountAssumptions.OverrideName = txtName.Text
        End If
    End Sub

    Private Sub txtDiscountRate_Leave(sender As Object, e As EventArgs) Handles txtDiscountRate.Leave
        Dim tmp As Double
        ' Text that is not numeric leaves tmp at 0, so "abc" stores 0% without any warning.
        If IsNumeric(txtDiscountRate.Text) Then tmp = Convert.ToDouble(txtDiscountRate.Text) / 100.0
        ' Entering "35" gives 0.35, which is above 0.3, so it is clamped to 0.3 and the box shows
        ' "30.0".
        If tmp > 0.3 Then AddMsg("Discount Rate was too large, it has been set to 30%", Dravolor.eMsgTyp.warn) : tmp = 0.3
        If tmp < 0 Then AddMsg("Discount Rate was too small, it has been set to 0%", Dravolor.eMsgTyp.warn) : tmp = 0
        curDiscountAssumptions.DiscountRate = tmp
        ' The box is rewritten from the stored value, so it always shows the clamped, one-decimal
        ' figure.
        txtDiscountRate.Text = (curDiscountAssumptions.DiscountRate * 100).ToString("0.0")
        UpdateName()
    End Sub


    Private Sub txtSunkDeflationRate_Leave(sender As Object, e As EventArgs) Handles txtSunkDeflationRate.Leave
        Dim tmp As Double
        If IsNumeric(txtSunkDeflationRate.Text) Then tmp = Convert.ToDouble(txtSunkDeflationRate.Text) / 100.0
        ' Sunk cost deflation and reinvestment rates are capped at 10%, a lower cap than the 30%
        ' discount rate.
        If tmp > 0.1 Then AddMsg("Sunk cost Deflation Rate was too large, it has been set to 10%", Dravolor.eMsgTyp.warn) : tmp = 0.1
        If tmp < 0 Then AddMsg("Sunk cost Deflation Rate was too small, it has been set to 0%", Dravolor.eMsgTyp.warn) : tmp = 0
        curDiscountAssumptions.DeflationRate = tmp
        txtSunkDeflationRate.Text = (curDiscountAssumptions.DeflationRate * 100).ToString("0.0")
        UpdateName()
    End Sub


    Private Sub txtReinvestment_Leave(sender As Object, e As EventArgs) Handles txtReinvestment.Leave
        Dim tmp As Double
        If IsNumeric(txtReinvestment.Text) Then tmp = Convert.ToDouble(txtReinvestment.Text) / 100.0
        If tmp > 0.1 Then AddMsg("The Reinvestment Rate was too large, it has been set to 10%", Dravolor.eMsgTyp.warn) : tmp = 0.1
        If tmp < 0 Then AddMsg("The Reinvestment Rate was too small, it has been set to 0%", Dravolor.eMsgTyp.warn) : tmp = 0
        curDiscountAssumptions.ReinvestmentRate = tmp
        txtReinvestment.Text = (curDiscountAssumptions.ReinvestmentRate * 100).ToString("0.0")
        UpdateName()
    End Sub
    Private Sub chkSunkCosts_CheckedChanged(sender As Object, e As EventArgs) Handles chkSunkCosts.CheckedChanged
        curDiscountAssumptions.IncludeSunkCostsBenefits = chkSunkCosts.Checked
        UpdateName()
    End Sub

    Private Sub txtRealCostInc_Leave(sender As Object, e As EventArgs) Handles txtRealCostInc.Leave
        Dim tmp As Double
        If IsNumeric(txtRealCostInc.Text) Then tmp = Convert.ToDouble(txtRealCostInc.Text) / 100.0
        ' Real increases may be negative. With limits from -2% to 5%, "-3" becomes -0.02 and is
        ' shown as "-2.0".
        If tmp > 0.05 Then AddMsg("Real Cost Increase was too large, it has been set to 5%", Dravolor.eMsgTyp.warn) : tmp = 0.05
        If tmp < -0.02 Then AddMsg("Real Cost Increase was too small, it has been set to -2%", Dravolor.eMsgTyp.warn) : tmp = -0.02
        curDiscountAssumptions.RealCostInc = tmp
        txtRealCostInc.Text = (curDiscountAssumptions.RealCostInc * 100).ToString("0.0")
        UpdateName()
    End Sub
    Private Sub txtRealPriceInc_Leave(sender As Object, e As EventArgs) Handles txtRealPriceInc.Leave
        Dim tmp As Double
        If IsNumeric(txtRealPriceInc.Text) Then tmp = Convert.ToDouble(txtRealPriceInc.Text) / 100.0
        If tmp > 0.05 Then AddMsg("Real Price Increase was too large, it has been set to 5%", Dravolor.eMsgTyp.warn) : tmp = 0.05
        If tmp < -0.02 Then AddMsg("Real Price Increase was too small, it has been set to -2%", Dravolor.eMsgTyp.warn) : tmp = -0.02
        curDiscountAssumptions.RealPriceInc = tmp
        txtRealPriceInc.Text = (curDiscountAssumptions.RealPriceInc * 100).ToString("0.0")
        UpdateName()
    End Sub

    Private Sub txtRealIncDuration_Leave(sender As Object, e As EventArgs) Handles txtRealIncDuration.Leave
        Dim tmp As Int32
        ' The value is clamped to the range -1 to 101 before CInt, so huge input such as "1e20"
        ' cannot overflow Int32. Out-of-range values then land on -1 or 101 and trigger the
        ' warnings below. CInt rounds halves to even, so "2.5" becomes 2.
        If IsNumeric(txtRealIncDuration.Text) Then tmp = CInt(Math.Min(101.0, Math.Max(-1.0, Convert.ToDouble(txtRealIncDuration.Text))))
        If tmp > 100 Then AddMsg("Real Increase Duration was too Long, it has been set to 100 yrs", Dravolor.eMsgTyp.warn) : tmp = 100
        If tmp < 0 Then AddMsg("Real Increase Duration was too Short, it has been set to 0 yrs", Dravolor.eMsgTyp.warn) : tmp = 0
        curDiscountAssumptions.RealIncDuration = tmp
        txtRealIncDuration.Text = curDiscountAssumptions.RealIncDuration.ToString("0")
        UpdateName()
    End Sub

    Private Sub chkFinancial_CheckedChanged(sender As Object, e As EventArgs) Handles chkFinancial.CheckedChanged
        curDiscountAssumptions.FinancialAnalysis = chkFinancial.Checked
        UpdateName()
    End Sub

    Private Sub chkFTG_CheckedChanged(sender As Object, e As EventArgs) Handles chkFTG.CheckedChanged
        curDiscountAssumptions.RegenCostAtHarvest = chkFTG.Checked
        UpdateName()
    End Sub
    Private Sub chkAutoName_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoName.CheckedChanged
        curDiscountAssumptions.UserOverride = chkAutoName.Checked
        ' chkAutoName is disabled when the object is not editable, so this path runs only for
        ' editable objects.
        txtName.Enabled = chkAutoName.Checked
        UpdateName()
    End Sub


    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Taking focus raises Leave on whichever text box was being edited, so its value is
        ' validated and stored.
        cmdOK.Select() ' force the last edited textbox to update data
    End Sub


    Private Sub UpdateName()
        ' When the user names the object, the stored override is shown; otherwise the object's own
        ' ToString builds the name from the current values.
        If chkAutoName.Checked Then
            txtName.Text = curDiscountAssumptions.OverrideName
        Else
            txtName.Text = curDiscountAssumptions.ToString
        End If
    End Sub


    Private Sub FrmDiscountAssumptions_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Dim strTopic As String
        strTopic = "Getting_Started\Discount_Assumptions.htm"
        If System.IO.File.Exists(chmDravolor) Then
            ' NOTE: Me.HelpButton must be True for this to ever fire
            Help.ShowHelp(Me, Dravolor.chmDravolor, HelpNavigator.Topic, strTopic)
        Else
            MessageBox.Show("Help file not found: " & chmDravolor, "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
        ' Cancelling stops the form from entering its default context-help cursor mode after the
        ' topic is shown.
        e.Cancel = True
    End Sub
    Private Sub FrmDiscountAssumptions_KeyUp(sender As Object, e As Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' NOTE: keypreview must be true on the form for this to every fire
        If e.KeyCode = Keys.F1 Then
            Dim strTopic As String
            strTopic = "Getting_Started\Discount_Assumptions.htm"
            If System.IO.File.Exists(chmDravolor) Then
                Help.ShowHelp(Me, Dravolor.chmDravolor, HelpNavigator.Topic, strTopic)
            Else
                MessageBox.Show("Help file not found: " & chmDravolor, "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
            ' Marks F1 as handled so it is not processed further after the help topic opens.
            e.Handled = True
        End If
    End Sub

End Class
