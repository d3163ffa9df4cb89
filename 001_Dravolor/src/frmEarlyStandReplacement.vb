' Edits the early stand replacement settings of one clsCompare held in curComp, which must be set
' before ShowCur is called. ShowCur loads the regime list from cRGM and copies curComp's values
' into the controls. Those assignments fire the control event handlers, which write the values
' back into curComp. Every later edit flows the same way: each handler stores the control's state
' straight into curComp. cRGM and cECO are read as parallel arrays indexed by the same regime id.
Imports System.IO

Public Class frmEarlyStandReplacement

    Friend curComp As clsCompare = Nothing

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Fills the regime list with one item per cRGM entry, keyed by its index. Then it selects
    ''' curComp's regime, or the first one if eRegID is -1.
    ''' </summary>
    Friend Sub ShowCur()
        Dim i As Integer

        cmbRegimeE.Items.Clear()

        For i = 0 To cRGM.GetUpperBound(0)
            cmbRegimeE.Items.Add(New clsListItem(cRGM(i).filename, i.ToString("0")))
        Next i

        If (curComp.eRegID <> -1) Then
            ' Setting SelectedIndex raises cmbRegimeE_SelectedIndexChanged, which rebuilds the
            ' product list and the replacement age for that regime.
            cmbRegimeE.SelectedIndex = curComp.eRegID
        ElseIf (cmbRegimeE.Items.Count > 0) Then
            cmbRegimeE.SelectedIndex = 0
        End If

        ' These assignments fire the TextChanged handlers, which parse the text back into curComp.
        ' A stored value is therefore rounded to two decimals: 12.345 becomes "12.35", which is
        ' saved back as 12.35.
        txtHarvBenefitOverride.Text = curComp.eHarvBenefits.ToString("0.00")
        txtHarvCostOverride.Text = curComp.eHarvCosts.ToString("0.00")

        txtSilvCostOverride.Text = curComp.eSilvCosts.ToString("0.00")

        ' Each assignment fires its CheckedChanged handler, which rewrites the same flag and
        ' enables or disables the matching group or panel.
        chkESR.Checked = curComp.eEarlyStandReplacement
        optSilvCalc.Checked = Not curComp.eOverrideSilv
        optSilvOverride.Checked = curComp.eOverrideSilv
        optHarvCalc.Checked = Not curComp.eOverrideHarv
        optHarvOverride.Checked = curComp.eOverrideHarv

    End Sub

    ''' <summary>
    ''' Stores the chosen regime index and rebuilds the product list from that regime's product
    ''' groups.
    ''' </summary>
    Private Sub cmbRegimeE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRegimeE.SelectedIndexChanged

        cmbProductsE.Items.Clear()
        curComp.eRegID = cmbRegimeE.SelectedIndex

        ' An empty cRGM has an upper bound of -1. In that case there is nothing to index, so the
        ' labels are blanked and the product list stays disabled.
        If (cRGM.GetUpperBound(0) = -1) Then
            lblHarvE.Text = ""
            lblHarvUnitE.Text = ""
            cmbProductsE.Enabled = False
            Exit Sub
        End If

        Dim regime As clsRegime = cRGM(curComp.eRegID)
        Dim econ As clsEconomics = cECO(curComp.eRegID)
        ' The product list stays disabled while it is refilled and is enabled again only once the
        ' rebuild succeeds.
        cmbProductsE.Enabled = False

        With regime
            '---------------------------------------------------------------
            'first deal with Early Stand Replacement comparators
            curComp.eHarvRowID = CalcRowID(regime, econ.cInfo.AgeAtBaseYear)
            lblReplacementAge.Text = .cEconData(curComp.eHarvRowID).YearSinceDisturbance.ToString("0") & " (Base Year)"

            For prodNum As Integer = 0 To .cProductGroups.GetUpperBound(0)
                cmbProductsE.Items.Add(New clsListItem(.cProductGroups(prodNum).Name, prodNum.ToString))
            Next

            ' -1 means no product has been chosen yet. eProductID is kept when the regime changes,
            ' and is reset when it is not a valid index into the new regime's product groups.
            If curComp.eProductID = -1 OrElse curComp.eProductID > .cProductGroups.GetUpperBound(0) Then curComp.eProductID = cECO(curComp.eRegID).curProductID

            ' Raises cmbProductsE_SelectedIndexChanged, which writes the same index back to
            ' eProductID.
            cmbProductsE.SelectedIndex = curComp.eProductID
            ' The unit labels always use product group 0, whichever product is selected.
            lblHarvE.Text = "Harvest " & .cProductGroups(0).LinkName & ":"
            lblHarvUnitE.Text = .cProductGroups(0).LinkUnit

        End With
        cmbProductsE.Enabled = True

    End Sub

    Private Sub txtBenefitOverride_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHarvBenefitOverride.TextChanged
        If (curComp IsNot Nothing) Then
            ' Text that is not numeric, such as "abc" or an empty box, is ignored, so the last
            ' valid value stays in curComp.
            If (IsNumeric(txtHarvBenefitOverride.Text)) Then curComp.eHarvBenefits = Convert.ToDouble(txtHarvBenefitOverride.Text)
        End If
    End Sub

    Private Sub txtCostOverride_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHarvCostOverride.TextChanged
        If (curComp IsNot Nothing) Then
            If (IsNumeric(txtHarvCostOverride.Text)) Then curComp.eHarvCosts = Convert.ToDouble(txtHarvCostOverride.Text)
        End If
    End Sub

    Private Sub cmbProductsE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProductsE.SelectedIndexChanged
        If (curComp IsNot Nothing) Then
            curComp.eProductID = cmbProductsE.SelectedIndex
        End If
    End Sub

    Private Sub frmCompare_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Dim helpTopic As String = "Compare_Tab\Early_Stand_Replacement.htm"

        If File.Exists(chmDravolor) Then
            Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, helpTopic)
        Else
            MessageBox.Show("Help file not found: " & chmDravolor, "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If

        ' Cancelling stops the default help handling after the topic is shown.
        e.Cancel = True

    End Sub

    Private Sub frmCompare_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            Dim helpTopic As String = "Compare_Tab\Early_Stand_Replacement.htm"
            If File.Exists(chmDravolor) Then
                Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, helpTopic)
            Else
                MessageBox.Show("Help file not found: " & chmDravolor, "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub chkESR_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkESR.CheckedChanged
        ' Turning replacement off disables both the benefit and the cost groups, but it leaves
        ' their stored values unchanged.
        curComp.eEarlyStandReplacement = chkESR.Checked
        grpBenefits.Enabled = chkESR.Checked
        grpCosts.Enabled = chkESR.Checked
    End Sub

    Private Sub optHarvCalc_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optHarvCalc.CheckedChanged
        pnlRegime.Enabled = optHarvCalc.Checked
        ' Both harvest option handlers write eOverrideHarv. Because they set opposite values, the
        ' result is the same whichever one fires last.
        curComp.eOverrideHarv = Not (optHarvCalc.Checked)
    End Sub

    Private Sub optHarvOverride_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optHarvOverride.CheckedChanged
        pnlOverrideHarv.Enabled = optHarvOverride.Checked
        curComp.eOverrideHarv = optHarvOverride.Checked
    End Sub

    Private Sub optSilvOverride_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optSilvOverride.CheckedChanged
        pnlOverrideSlv.Enabled = optSilvOverride.Checked
        curComp.eOverrideSilv = optSilvOverride.Checked
    End Sub

    Private Sub optSilvCalc_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optSilvCalc.CheckedChanged
        ' Only the override option enables a panel, pnlOverrideSlv. Unchecking the override option
        ' disables that panel again.
        curComp.eOverrideSilv = Not (optSilvCalc.Checked)
    End Sub

    Private Sub txtSilvCostOverride_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSilvCostOverride.TextChanged
        If (curComp IsNot Nothing) Then
            If (IsNumeric(txtSilvCostOverride.Text)) Then curComp.eSilvCosts = Convert.ToDouble(txtSilvCostOverride.Text)
        End If
    End Sub
End Class
