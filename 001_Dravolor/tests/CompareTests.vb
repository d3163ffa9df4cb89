''' <summary>
''' The Compare page and early stand replacement. Dravolor's start-up steps load the shipped
''' styles and activities, the shipped sample regime is imported into the main window (not shown),
''' and its handlers are called as its controls call them; dialogs are answered once they are shown.
''' </summary>
<Collection("Program state")>
Public Class CompareTests
    Implements IDisposable

    Private Shared Main As frmDravolor

    Public Sub New()
        If Main Is Nothing Then
            Main = Global.Dravolor.My.MyProject.Forms.frmDravolor
            LoadShipped(Main.lblStatus)
            compareSetupRows()
            setupColHeaders3(Nothing)
            Main.PopulateControls()
        End If
        ProjectChanges = 0 : CompareChanges = 0
        ShowEarlyStandReplacementIRR = False
        Main.NewProject()
        Dim fix As Integer = 0
        LoadRgmEco(SourceRoot & "data\samples\", "Sample.rgm", fix)
        Main.UpdateDropDown()
        Main.cmbRegime.SelectedIndex = 0
        Main.tabsMain.SelectedIndex = ePage.Compare
    End Sub

    ' No unsaved changes are left for the next test's new project to ask about.
    Public Sub Dispose() Implements IDisposable.Dispose
        ProjectChanges = 0 : CompareChanges = 0
    End Sub

    ''' <summary>Chooses a harvest age (list index: the four modes, then the ages 10 to 100) and sends it to Compare.</summary>
    Private Shared Sub Send(ByVal harvAgeIndex As Integer)
        Main.cmbHarvAge.SelectedIndex = harvAgeIndex
        CallPrivate(Main, "cmdCompare_Click", Main.cmdCompare, EventArgs.Empty)
    End Sub

    Private Shared Sub Click(ByVal x As Integer, ByVal y As Integer)
        CallPrivate(Main, "picCompare_MouseClick", Main.picCompare, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>The Compare page as shown, one row's cells after its title.</summary>
    Private Shared Function Row(ByVal title As String) As String()
        Show()
        Return ReportToText(False).Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith(title)).Split(vbTab).Skip(1).ToArray
    End Function

    Private Shared Sub Show()
        CallPrivate(Main, "UpdateTab", ePage.Compare, False)
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    <Fact>
    Public Sub TwoHarvestAgesSentToCompareShowSideBySideWithTheReportPageValues()
        Send(eHarvAgeMode.MAI)
        Send(9)
        Assert.Equal({"70.0", "60.0"}, Row("Final Harvest Age"))
        Dim npv() As String = Row("NPV")
        For Each c As Integer In {0, 1}
            cECO(0).HarvRow = {6, 5}(c)
            CalcReport(cECO(0), cRGM(0), cDIS(0))
            Assert.Equal("NPV ($/ha):" & vbTab & npv(c), ReportToText(False).Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("NPV")))
        Next
    End Sub

    <Fact>
    Public Sub ClosingAColumnDropsIt()
        Send(eHarvAgeMode.MAI) : Send(9) : Send(7)
        Show()
        Dim spot As Rectangle = cCompare(1).HotSpotClose
        Click(spot.X + spot.Width \ 2, spot.Y + spot.Height \ 2)
        Assert.Equal({"70.0", "40.0"}, Row("Final Harvest Age"))
    End Sub

    <Fact>
    Public Sub SwitchingAColumnPutsItFirst()
        Send(eHarvAgeMode.MAI) : Send(9) : Send(7)
        Show()
        Dim spot As Rectangle = cCompare(2).HotSpotSwitch
        Click(spot.X + spot.Width \ 2, spot.Y + spot.Height \ 2)
        Assert.Equal({"40.0", "60.0", "70.0"}, Row("Final Harvest Age"))
    End Sub

    <Fact>
    Public Sub ASelectedColumnGivesThePanelItsValuesAndTakesItsEdits()
        Send(eHarvAgeMode.MAI) : Send(9)
        Show()
        Click((cCompare(0).Left + cCompare(0).Right) \ 2, (CompareHeaderTop + CompareHeaderHeight \ 2) \ formScale)
        Assert.Equal(0, SelCompareID)
        Assert.Equal(0, Main.cmbHarvAge.SelectedIndex)
        Assert.Equal(lightorange, Main.sptMain.Panel1.BackColor)
        Dim vol() As String = Row("Merch. Volume")
        Main.txtOAF1.Text = "0.7"
        CallPrivate(Main, "txtOAF1_Leave", Main.txtOAF1, EventArgs.Empty)
        Main.cmbHarvAge.SelectedIndex = 8
        Assert.Equal({"0.70", "[0.85]"}, Row("OAF 1"))
        Assert.Equal({"50.0", "60.0"}, Row("Final Harvest Age"))
        Assert.Equal(vol(1), Row("Merch. Volume")(1))
        Assert.Equal(-1.0, cECO(0).cLocation.OAF1)
    End Sub

    ' A base year before the stand's establishment only discounts everything further: NPV / 1.02^10.
    <Fact>
    Public Sub BaseYearIsAskedForAndOneBeforeEstablishmentIsHarmless()
        Send(9)
        Dim npv As Double = CDbl(Row("NPV")(0))
        WhenOpen(Of Form)(Sub(f)
                   All(f).OfType(Of TextBox).First.Text = "-10"
                   All(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
               End Sub)
        Click((cCompare(0).Left + cCompare(0).Right) \ 2, (CompareBaseRowTop + 100) \ formScale)
        Assert.Equal({"-10"}, Row("Base Year"))
        Assert.InRange(CDbl(Row("NPV")(0)), npv / 1.02 ^ 10 - 1, npv / 1.02 ^ 10 + 1)
    End Sub

    ' The replaced stand is the sample at 60 years, harvested at the base year: its benefits less its
    ' harvest costs add to NPV. Cancel leaves the column as it was.
    <Fact>
    Public Sub EarlyStandReplacementChangesTheColumnOnOKOnly()
        ShowEarlyStandReplacementIRR = True
        Send(9)
        Dim npv As Double = CDbl(Row("NPV")(0))
        cECO(0).cInfo.AgeAtBaseYear = 60
        For Each ok As Boolean In {False, True}
            WhenOpen(Of Form)(Sub(f)
                       Dim d As frmEarlyStandReplacement = CType(f, frmEarlyStandReplacement)
                       d.chkESR.Checked = True
                       d.optHarvCalc.Checked = True
                       If ok Then d.cmdOK.PerformClick() Else d.cmdCancel.PerformClick()
                   End Sub)
            Click((cCompare(0).Left + cCompare(0).Right) \ 2, (CompareExistingTop + 100) \ formScale)
            Assert.Equal(ok, cCompare(0).eEarlyStandReplacement)
        Next
        cECO(0).cInfo.AgeAtBaseYear = 0
        Dim benefits As Double = CDbl(Row("Replaced Stand Benefits")(0)), costs As Double = CDbl(Row("Replaced Stand Harvest Costs")(0))
        Assert.True(benefits > 0 And costs > 0)
        Assert.InRange(CDbl(Row("NPV")(0)), npv + benefits - costs - 1, npv + benefits - costs + 1)
    End Sub

    <Fact>
    Public Sub ARegimeRemovedFromItsListLeavesTheColumnsOfTheOthers()
        Dim fix As Integer = 0
        LoadRgmEco(SourceRoot & "data\samples\", "Sample.rgm", fix)
        Main.UpdateDropDown()
        Main.cmbRegime.SelectedIndex = 1
        Send(9)
        Dim shown() As String = Row("Final Harvest Age")
        ' The first regime goes through the regime list's right-click menu.
        Main.cmbRegime.SelectedIndex = 0
        Main.tsmRegimeRemove.PerformClick()
        Assert.Equal(0, cCompare.Single.RegID)
        Assert.Equal(shown, Row("Final Harvest Age"))
        ' With no regime left, the menu has nothing to remove.
        Main.tsmRegimeRemove.PerformClick()
        Main.tsmRegimeRemove.PerformClick()
        Assert.Empty(cRGM)
    End Sub

    <Fact>
    Public Sub AProjectIsSavedAndReopenedWithItsCompareColumns()
        Send(eHarvAgeMode.MAI) : Send(9)
        ' The file keeps no base year for a column; one not edited comes back as its economics' own.
        Dim titles() As String = {"Final Harvest Age", "NPV", "Site Value", "IRR"}
        Dim shown()() As String = titles.Select(Function(t) Row(t)).ToArray
        ProjectPath = Path.GetTempPath : ProjectFilename = "dravolor-compare.dvp"
        SaveProject()
        Main.NewProject()
        Assert.Empty(cCompare)
        LoadProject(ProjectPath & ProjectFilename)
        Assert.Equal(shown, titles.Select(Function(t) Row(t)).ToArray)
        Assert.Equal({"[0]", "[0]"}, Row("Base Year"))
    End Sub

End Class
