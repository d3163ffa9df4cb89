''' <summary>
''' Economics, the Benefits, Results, Report and Sensitivity pages, copy, save, print and
''' Send to Plotsy.
''' The program's start-up steps load the shipped styles and activities, then a small regime:
''' one stand, Douglas-fir and redcedar logs, harvest ages 40 to 70.
''' </summary>
<Collection("Program state")>
Public Class EconomicsTests

    Private Const Regime As String = "*AppType|TIPSY|*DravolorVars|OAF1	1|OAF2	1|*DravolorData|" &
        "#ID	Age	Height	VolGross	VolMerch	StemsGross	StemsMerch	VptGross	VptMerch	LRF	FD	CW|" &
        "1	40	20	300	250	800	600	0.4	0.4	1	200	50|2	50	25	400	350	700	550	0.6	0.6	1	280	70|" &
        "3	60	28	500	450	600	500	0.8	0.9	1	360	90|4	70	30	560	510	560	480	1.0	1.1	1	400	110|" &
        "*Product|Logs	FD|Type	Logs	Logs|Volume	Sawlog	Pulp|m3|40	160	40|50	220	60|60	290	70|70	320	80|" &
        "*Product|Logs	CW|Type	Logs	Logs|Volume	Sawlog	Pulp|m3|40	40	10|50	55	15|60	70	20|70	90	20|*EOF"

    Private Shared eco As clsEconomics
    Private Shared rgm As clsRegime

    Public Sub New()
        If eco IsNot Nothing Then Return
        LoadShipped(New ToolStripLabel)
        setupColHeaders3(Nothing)
        cDIS = {} : cRGM = {} : cECO = {} : cCompare = {}
        setupDiscountAssumptions()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dravolor-economics") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        File.WriteAllText(dir & "stand.rgm", Regime.Replace("|", vbCrLf))
        Dim id As Integer = LoadRgmEco(dir, "stand.rgm", 0)
        eco = cECO(id) : rgm = cRGM(id)
    End Sub

    ''' <summary>
    ''' An entry on the Costs sheet, as typing it there stores it.
    ''' </summary>
    Private Shared Sub SetInput(ByVal name As String, ByVal value As String)
        AddUserValue(eco, GlobalVars.ToList.FindIndex(Function(v) v.Name = name), value, value)
    End Sub

    Private Shared Sub ClearInputs()
        ReDim eco.cUserField(-1)
        For i As Integer = 0 To eco.iFieldIndex.GetUpperBound(0)
            eco.iFieldIndex(i) = -1
        Next
    End Sub

    Private Shared Function Line(ByVal text As String, ByVal start As String) As String
        Return text.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith(start))
    End Function

    ''' <summary>
    ''' The main window showing a page of the stand, as a click on the page's tab shows it.
    ''' </summary>
    Private Shared Function ShowPage(ByVal page As ePage) As frmDravolor
        cRGM = {rgm} : cECO = {eco}
        curRgmID = 0 : curEcoID = 0 : curDisID = 0
        Dim main As frmDravolor = Global.Dravolor.My.MyProject.Forms.frmDravolor
        CallPrivate(main, "tabsMain_Selected", main.tabsMain, New TabControlEventArgs(Nothing, page, TabControlAction.Selected))
        Return main
    End Function

    ' Hand check at age 60, 2%: benefits 32,940 (FD 290 x 80 + 70 x 22, CW 70 x 110 + 20 x 25)
    ' / 1.02^60 = 10,040; costs planting 1,800 at 0, road 800 and logging 25 x 450 at 60 and
    ' administration 5 a year, so 1,800 + 12,050 / 1.02^60 + 5 x (1 - 1.02^-60) / 0.02 = 5,646;
    ' NPV 4,393; SV (32,940 - 12,050 - 1,800 x 1.02^60 - 5 x 1.02 x (1.02^60 - 1) / 0.02) /
    ' (1.02^60 - 1) = 6,314.
    <Fact>
    Public Sub ReportPageGivesNpvAndSvOfTheHarvestAgeAsFiguredByHand()
        eco.HarvRow = 2
        CalcReport(eco, rgm, cDIS(0))
        Dim txt As String = ReportToText(False)
        Assert.Equal("Discounted Benefits ($/ha):" & vbTab & "10,040", Line(txt, "Discounted Benefits"))
        Assert.Equal("Discounted Costs ($/ha):" & vbTab & "-5,646", Line(txt, "Discounted Costs"))
        Assert.Equal("NPV ($/ha):" & vbTab & "4,393", Line(txt, "NPV"))
        Assert.Equal("Site Value ($/ha):" & vbTab & "6,314", Line(txt, "Site Value"))
        Assert.Equal("Administration" & vbTab & "Yearly" & vbTab & "Annually" & vbTab & "5" & vbTab & "174", Line(txt, "Administration"))
        ' At the IRR the net present value is nil.
        Dim irr As Double = CDbl(Line(txt, "IRR").Split(vbTab)(1)) / 100
        Dim cHarv() As clsHarvest = {}, cCost() As clsCost = {}
        AddHarvest(cHarv, eco, rgm, 2, cDIS(0))
        SetupCost(cCost, cHarv, eco, rgm, cDIS(0))
        Assert.InRange(CalcNPV(cHarv, cCost, cDIS(0), irr), -1.0, 1.0)
    End Sub

    <Fact>
    Public Sub ResultsPageFollowsTheDiscountRateAndTheActivityCosts()
        CalcResults(eco, rgm, cDIS(0), True)
        Assert.EndsWith(vbTab & "10,040" & vbTab & "5,646" & vbTab & "4,393" & vbTab & "6,314" & vbTab & "4.07" & vbTab & "1.78", Line(ReportToText(False), "60" & vbTab))
        CalcResults(eco, rgm, cDIS(1), True)
        Assert.Contains(vbTab & "73" & vbTab, Line(ReportToText(False), "60" & vbTab))
        ' Planting at 2 $ a seedling: 2,400 in place of 1,800, so NPV drops by 600.
        SetInput("PLANT_PRICE", "2")
        CalcResults(eco, rgm, cDIS(0), True)
        Assert.Contains(vbTab & "3,793" & vbTab, Line(ReportToText(False), "60" & vbTab))
        ClearInputs()
    End Sub

    <Fact>
    Public Sub BenefitsPageValuesProductsAndTakesOverridesAndAdjustments()
        eco.HarvRow = 2
        CalcProducts(eco, rgm, cDIS(0))
        Assert.Equal("Total Undiscounted Benefits ($/ha):" & vbTab & "32,940", Line(ReportToText(False), "Total Undiscounted"))
        ' One hot spot for the Logs adjustment factor, one a price.
        Assert.Equal(5, cBenefitHotSpot.Length)
        Assert.Equal(-1, cBenefitHotSpot(0).SpecID)
        Dim fd As Integer = Array.FindIndex(cSpecies, Function(s) s.code = "FD")
        Dim logs As Integer = cBenefitHotSpot(0).ProdID
        eco.ProductOverrides(fd, logs, 0) = 100
        eco.ProductAdjustments(logs) = 1.5
        CalcProducts(eco, rgm, cDIS(0))
        ' (32,940 + 290 x 20) x 1.5
        Assert.Equal("Total Undiscounted Benefits ($/ha):" & vbTab & "58,110", Line(ReportToText(False), "Total Undiscounted"))
        eco.ProductOverrides(fd, logs, 0) = 0
        eco.ProductAdjustments(logs) = 1
    End Sub

    <Fact>
    Public Sub BenefitsPriceClickedOnThePageIsOverriddenInItsDialog()
        Dim main As frmDravolor = ShowPage(ePage.Benefits)
        ' The Douglas-fir sawlog price on the page, 80 $/m³, is set to 100.
        Dim spot As clsBenefitHotSpot = cBenefitHotSpot.First(Function(s) s.SpecID <> -1 AndAlso cSpecies(s.SpecID).code = "FD" AndAlso s.SubTypeID = 0)
        Dim at As New MouseEventArgs(MouseButtons.Left, 1, spot.rect.X + spot.rect.Width \ 2, spot.rect.Y + spot.rect.Height \ 2, 0)
        Dim listed As String = ""
        WhenOpen(Of frmProductOverride)(Sub(f)
                                            listed = f.lblMOFrate.Text
                                            f.txtRate.Text = "100"
                                            f.cmdOverride.PerformClick()
                                        End Sub)
        Try
            For Each handler As String In {"picBenefits_MouseMove", "picBenefits_MouseClick"}
                CallPrivate(main, handler, main.picBenefits, at)
            Next
            Assert.Equal("80.00", listed)
            Dim txt As String = ReportToText(False)
            Assert.Equal("Douglas-fir" & vbTab & "Logs: Sawlog (m³)" & vbTab & "100.00" & vbTab & "290.0" & vbTab & "29,000", Line(txt, "Douglas-fir" & vbTab & "Logs: Sawlog"))
            Assert.Equal("Total Undiscounted Benefits ($/ha):" & vbTab & "38,740", Line(txt, "Total Undiscounted"))
        Finally
            eco.ProductOverrides(spot.SpecID, spot.ProdID, spot.SubTypeID) = 0
        End Try
    End Sub

    <Fact>
    Public Sub SensitivityPageShowsEachMode()
        CalcSensitivity(eco, rgm, cDIS(0))
        For Each m As eSensitivityMode In {eSensitivityMode.SV, eSensitivityMode.NPV, eSensitivityMode.IRR}
            curSensitivitymode = m
            ShowSensitivity(m)
            Dim txt As String = ReportToText(False)
            Assert.StartsWith("Based On:  " & sSensitivityMode(m), Line(txt, "Based On"))
            ' SV and NPV are in discounted dollars, and the page says so.
            Assert.Equal(m <> eSensitivityMode.IRR, txt.Contains("Note: All values are in discounted dollars."))
            Dim row() As String = Line(txt, "60" & vbTab).Split(vbTab)
            Select Case m
                Case eSensitivityMode.SV
                    ' Product values +10% raise the land value.
                    Assert.Equal("6,314", row(2))
                    Assert.True(CDbl(row(11)) > 6314)
                Case eSensitivityMode.NPV : Assert.Equal("4,393", row(2))
                Case eSensitivityMode.IRR : Assert.Equal("4.07", row(2))
            End Select
        Next
    End Sub

    <Fact>
    Public Sub SendToPlotsyWritesThePageShownForPlotsy()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dravolor-economics") & Path.DirectorySeparatorChar
        pathPlotsyTemp = dir & "Plotsy" & Path.DirectorySeparatorChar
        ' No Plotsy2\Plotsy.exe under the root: the program notes that Plotsy is not found and starts nothing.
        pathRoot = dir
        For Each page As ePage In {ePage.Results, ePage.Sensitivity}
            If Directory.Exists(pathPlotsyTemp) Then Directory.Delete(pathPlotsyTemp, True)
            Directory.CreateDirectory(pathPlotsyTemp)
            Dim main As frmDravolor = ShowPage(page)
            Dim shown() As String = Line(ReportToText(False), "60" & vbTab).Split(vbTab)
            main.tsbPlotsy.PerformClick()
            Dim tdt() As String = File.ReadAllLines(pathPlotsyTemp & "stand.tdt")
            Assert.True(File.Exists(pathPlotsyTemp & tdt(1) & ".tcl"))
            ' Each figure of the page's 60-year row is among the 60-year values written, at the page's decimals.
            Dim written() As String = tdt.First(Function(l) l.StartsWith("60" & vbTab)).Split(vbTab)
            For Each cell As String In shown.Skip(1)
                Dim decimals As Integer = If(cell.Contains("."), cell.Length - cell.IndexOf(".") - 1, 0)
                Assert.Contains(cell, written.Select(Function(v) CDbl(v).ToString("N" & decimals)))
            Next
        Next
    End Sub

    <Fact>
    Public Sub ShownReportIsCopiedSelectedAndSavedAsTheSameText()
        CalcResults(eco, rgm, cDIS(0), True)
        Dim hl As New clsHighlight, b As Bitmap = Nothing, g As Graphics = Nothing, pic As New PictureBox
        ReportToPic(b, g, pic, Color.White, ePage.Results, hl)
        Assert.Same(b, pic.Image)
        Assert.Equal(ReportToText(False), hl.AllText)
        HighlightReport(hl, b, eHighLight.SelectAll)
        Assert.Equal(hl.AllText, hl.SelectedToText)
        ' A drag over the 60 row selects that row only.
        hl.FirstPoint = New Point(5, 10 + repRows(4).Top \ formScale) : hl.SecondPoint = hl.FirstPoint
        HighlightReport(hl, b, eHighLight.SelectText)
        Assert.Equal(Line(ReportToText(False), "60" & vbTab) & vbCrLf, hl.SelectedToText)
        Assert.Contains("60,28.0,450.0,0,""32,940"",450.0", ReportToText(True))
        ' A drag below a page scrolled to its end keeps it at the end.
        Dim main As frmDravolor = ShowPage(ePage.Results)
        Dim tab As TabPage = main.tabsMain.SelectedTab
        tab.VerticalScroll.Value = tab.VerticalScroll.Maximum
        CallPrivate(main, "pic_MouseDown", main.picResults, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        CallPrivate(main, "pic_MouseMove", main.picResults, New MouseEventArgs(MouseButtons.Left, 0, 5, tab.VerticalScroll.Value + tab.Height + 50, 0))
        Assert.Equal(tab.VerticalScroll.Maximum, tab.VerticalScroll.Value)
    End Sub

    <Fact>
    Public Sub ReportPrintsAndSavesAsPdf()
        eco.HarvRow = 2
        rgm.filename = "forêt.rgm"
        CalcReport(eco, rgm, cDIS(0))
        rgm.filename = "stand.rgm"
        Dim pdf As String = Path.Combine(Path.GetTempPath(), "dravolor-economics", "report.pdf")
        Assert.Equal(0, ReportToPDF(pdf, False))
        ' One byte a character, in the font's WinAnsiEncoding: "ê" keeps its glyph, and startxref still gives
        ' the byte offset of the xref table.
        Dim written As String = Text.Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(pdf))
        Assert.StartsWith("%PDF", written)
        Assert.Contains("(forêt.rgm) Tj", written)
        Dim xref As Integer = CInt(written.Substring(written.LastIndexOf("startxref") + 9).Trim.Split(vbCrLf.ToCharArray)(0))
        Assert.Equal("xref", written.Substring(xref, 4))
        Using b As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(b)
            g.ScaleTransform(0.1F, 0.1F)
            PrinterPage = 1 : PrinterPageCount = 2
            Dim nextRow As Integer = PrintReport(g, 9500, 0, 0, 0, "Report")
            Assert.InRange(nextRow, 1, repRows.GetUpperBound(0))
            Assert.Equal(0, PrintReport(g, 9500, 0, 0, nextRow, "Report"))
        End Using
    End Sub

    <Fact>
    Public Sub AnnualCostCountsAfterALaterBaseAge()
        ' Base age 20: the administration, 5 a year, still falls in years 20 to 60.
        eco.cInfo.AgeAtBaseYear = 20
        eco.HarvRow = 2
        Dim npv As Func(Of Double) = Function()
                                          CalcReport(eco, rgm, cDIS(0))
                                          Dim cHarv() As clsHarvest = {}, cCost() As clsCost = {}
                                          AddHarvest(cHarv, eco, rgm, 2, cDIS(0))
                                          SetupCost(cCost, cHarv, eco, rgm, cDIS(0))
                                          Return CalcNPV(cHarv, cCost, cDIS(0), -1)
                                      End Function
        Try
            Dim withAdmin As Double = npv()
            SetInput("ADMIN_ON", "0")
            Dim admin As Double = Enumerable.Range(20, 41).Sum(Function(p) 5 / 1.02 ^ (p - 20))
            Assert.Equal(admin, npv() - withAdmin, 6)
        Finally
            ClearInputs()
            eco.cInfo.AgeAtBaseYear = 0
        End Try
    End Sub

    <Fact>
    Public Sub DiscountSetWithoutIrrIsShownAsSuch()
        ' With the yearly administration off, regeneration costs at harvest put every cost at the
        ' final harvest, so the cash flow has no negative year.
        Dim atHarvest As New clsDiscountAssumptions With {.RegenCostAtHarvest = True}
        SetInput("ADMIN_ON", "0")
        eco.HarvRow = 2
        CalcReport(eco, rgm, atHarvest)
        Assert.Equal("IRR (%):" & vbTab & "No Treatment Costs", Line(ReportToText(False), "IRR"))
        CalcResults(eco, rgm, atHarvest, True)
        Assert.Contains(vbTab & "n/c" & vbTab, Line(ReportToText(False), "60" & vbTab))
        ClearInputs()
    End Sub

End Class
