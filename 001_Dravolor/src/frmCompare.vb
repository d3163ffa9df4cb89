' Edits the existing-stand replacement settings of one clsCompare held in curComp, which must be
' assigned before ShowCur runs. ShowCur fills the regime list from cRGM and copies curComp's
' values into the controls. Setting the regime's SelectedIndex raises
' cmbRegimeE_SelectedIndexChanged, which rebuilds the product list from the matching cRGM and cECO
' entries. Every control handler writes its value straight back into curComp, and the three mode
' boxes also call ShowPanels to enable the matching panel.
Option Compare Text
Option Explicit On
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class frmCompare
    Friend curComp As clsCompare = Nothing

    Friend Sub ShowCur()
        'Load regimes
        cmbRegimeE.Items.Clear()
        ' An empty cRGM has an upper bound of -1, so the loop adds nothing.
        For ir = 0 To cRGM.GetUpperBound(0)
            cmbRegimeE.Items.Add(New clsListItem(cRGM(ir).filename, ir.ToString("0")))
        Next

        'Loads stand replacement
        If curComp.eRegID <> -1 Then
            ' eRegID of -1 means no regime has been chosen yet; either assignment raises the
            ' regime change handler.
            cmbRegimeE.SelectedIndex = curComp.eRegID
        ElseIf cmbRegimeE.Items.Count > 0 Then
            cmbRegimeE.SelectedIndex = 0
        End If
        ' Setting Text raises TextChanged, which parses the text back into curComp, so stored
        ' values are rounded to two decimals, e.g. 3.14159 becomes 3.14.
        txtBenefitOverride.Text = curComp.eBenefits.ToString("0.00")
        txtCostOverride.Text = curComp.eCosts.ToString("0.00")

        ' Checking a box raises its CheckedChanged handler, which stores the same mode and
        ' refreshes the panels.
        Select Case curComp.ExistingStand
            Case STND_REPL.NoStandReplacement
                chkNone.Checked = True
            Case STND_REPL.UseRegime
                chkRegime.Checked = True
            Case STND_REPL.CustomCosts
                chkCustom.Checked = True
        End Select

    End Sub

    Private Sub cmbRegimeE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRegimeE.SelectedIndexChanged
        cmbProductsE.Items.Clear()
        curComp.eRegID = cmbRegimeE.SelectedIndex

        ' Checked after eRegID is stored, so an empty regime list clears the harvest labels and
        ' leaves products disabled.
        If cRGM.GetUpperBound(0) = -1 Then
            lblHarvE.Text = ""
            lblHarvUnitE.Text = ""
            cmbProductsE.Enabled = False
            Exit Sub
        End If

        ' cRGM and cECO are parallel arrays indexed by the same regime ID.
        Dim tRegime = cRGM(curComp.eRegID)
        Dim tEcon = cECO(curComp.eRegID)
        Dim ip As Integer

        cmbProductsE.Enabled = False
        With tRegime
            curComp.eHarvRowID = CalcRowID(tRegime, tEcon.cInfo.BaseYear)
            ' The warning shows when the chosen row's YearSinceDisturbance is not exactly the
            ' economics base year.
            lblWarning.Visible = (.cEconData(curComp.eHarvRowID).YearSinceDisturbance <> tEcon.cInfo.BaseYear)
            lblBaseYear.Text = .cEconData(curComp.eHarvRowID).YearSinceDisturbance.ToString("0") + " (Base Year)"
            For ip = 0 To .cProductGroups.GetUpperBound(0)
                cmbProductsE.Items.Add(New clsListItem(.cProductGroups(ip).Name, ip.ToString))
            Next
            ' A product ID of -1 falls back to the product currently chosen in that regime's
            ' economics.
            If curComp.eProductID = -1 Then
                curComp.eProductID = cECO(curComp.eRegID).curProductID
            End If
            ' This raises cmbProductsE_SelectedIndexChanged, which stores the index back into
            ' curComp.
            cmbProductsE.SelectedIndex = curComp.eProductID
            ' Harvest labels always come from the first product group, whichever product is
            ' selected.
            lblHarvE.Text = "Harvest " & .cProductGroups(0).LinkName & ":"
            lblHarvUnitE.Text = .cProductGroups(0).LinkUnit
        End With
        cmbProductsE.Enabled = True

    End Sub

    Private Sub txtBenefitOverride_TextChanged(sender As Object, e As EventArgs) Handles txtBenefitOverride.TextChanged
        ' Non-numeric text leaves the last valid value in place; the Nothing check skips events
        ' raised while curComp is unset.
        If Not curComp Is Nothing AndAlso IsNumeric(txtBenefitOverride.Text) Then curComp.eBenefits = CDbl(txtBenefitOverride.Text)
    End Sub

    Private Sub txtCostOverride_TextChanged(sender As Object, e As EventArgs) Handles txtCostOverride.TextChanged
        If Not curComp Is Nothing AndAlso IsNumeric(txtCostOverride.Text) Then curComp.eCosts = CDbl(txtCostOverride.Text)
    End Sub

    Private Sub cmbProductsE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProductsE.SelectedIndexChanged
        If Not curComp Is Nothing Then curComp.eProductID = cmbProductsE.SelectedIndex
    End Sub

    Private Sub chkRegime_CheckedChanged(sender As Object, e As EventArgs) Handles chkRegime.CheckedChanged
        curComp.ExistingStand = STND_REPL.UseRegime
        ShowPanels()
    End Sub

    Private Sub chkCustom_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustom.CheckedChanged
        curComp.ExistingStand = STND_REPL.CustomCosts
        ShowPanels()
    End Sub

    Private Sub chkNone_CheckedChanged(sender As Object, e As EventArgs) Handles chkNone.CheckedChanged
        curComp.ExistingStand = STND_REPL.NoStandReplacement
        ShowPanels()
    End Sub

    ''' <summary>
    ''' The warning panel is shown only in regime mode, alongside the enabled regime panel.
    ''' </summary>
    Private Sub ShowPanels()
        pnlRegime.Enabled = (curComp.ExistingStand = STND_REPL.UseRegime)
        pnlWarning.Visible = (curComp.ExistingStand = STND_REPL.UseRegime)
        pnlCustom.Enabled = (curComp.ExistingStand = STND_REPL.CustomCosts)
    End Sub

    Private Sub frmCompare_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        Dim currentpage = "Compare_Tab\Early_Stand_Replacement.htm"
        If IO.File.Exists(chmDravolor) Then
            Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, currentpage)
        Else
            MessageBox.Show(
                "Help file not found: " & chmDravolor,
                "Help File Missing",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error,
                MessageBoxDefaultButton.Button1
                )
        End If
        ' Cancelling stops the form from entering its default context-help mode.
        e.Cancel = True
    End Sub

    Private Sub frmCompare_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then

            Dim currentpage = "Compare_Tab\Early_Stand_Replacement.htm"
            If IO.File.Exists(chmDravolor) Then
                Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, currentpage)
            Else
                MessageBox.Show(
                    "Help file not found: " & chmDravolor,
                    "Help File Missing",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error,
                    MessageBoxDefaultButton.Button1
                    )
            End If
            ' Marking the key handled keeps F1 from being processed further after the help topic
            ' opens.
            e.Handled = True
        End If
    End Sub


End Class
