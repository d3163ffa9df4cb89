Option Compare Text
Option Strict Off
Option Explicit On

Module modCompare

    ' Rows of compareRows that CompareToReport and the picCompare hit tests single out: the early
    ' stand replacement rows (shown with ShowEarlyStandReplacementIRR), the base year row, and the
    ' incremental and reinvestment IRR rows (shown with ShowIncIRR and ShowReinvestIRR).
    Private Const rowESR As Integer = 5
    Private Const rowBaseYear As Integer = 10
    Private Const rowIncIRR As Integer = 18
    Private Const rowReinvestIRR As Integer = 19

    ''' <summary>
    ''' The row titles of the Compare page, in the order calcCompare fills compareCells.
    ''' </summary>
    Friend Sub compareSetupRows()
        compareRows = {New clsRow("Products"), New clsRow("Discount Assumptions"), New clsRow("Harvest Age"), New clsRow("OAF 1"), New clsRow("OAF 2"),
            New clsRow("Early Stand Replacement", 1), New clsRow("Replaced Regime"), New clsRow("Replaced Stand Benefits ($/ha)"),
            New clsRow("Replaced Stand Harvest Costs ($/ha)"), New clsRow("Silviculture Costs ($/ha)"),
            New clsRow("Base Year (yrs)", 1), New clsRow("Final Harvest Age (yrs)"), New clsRow("Merch. Volume Harvested (m³/ha)"),
            New clsRow("Discounted Benefits ($/ha)"), New clsRow("Discounted Costs ($/ha)"), New clsRow("NPV ($/ha)", 1),
            New clsRow("Site Value ($/ha)", 1), New clsRow("IRR (%)"), New clsRow("Incremental IRR (%)"), New clsRow("Reinvestment IRR (%)")}
    End Sub

    ''' <summary>
    ''' Figures every compare column into compareCells: its regime with its own economics, discount
    ''' set, product group, OAFs and base year, harvested at the age its harvest age mode picks for
    ''' these. With early stand replacement shown and on, the replaced stand is harvested at the base
    ''' year (values from its regime at its own base year, or the user's), and a user-specified
    ''' silviculture cost stands in for the regime's regeneration costs. The incremental IRR is the
    ''' IRR of a column's cash flow less that of the first column.
    ''' </summary>
    Friend Sub calcCompare()
        ReDim compareCells(compareRows.GetUpperBound(0), cCompare.GetUpperBound(0))
        Dim harv0() As clsHarvest = {}, cost0() As clsCost = {}
        For c As Integer = 0 To cCompare.GetUpperBound(0)
            With cCompare(c)
                Dim eco As clsEconomics = cECO(.EcoID), rgm As clsRegime = cRGM(.RegID), cSet As clsDiscountAssumptions = cDIS(.DisID)
                Dim esr As Boolean = ShowEarlyStandReplacementIRR AndAlso .eEarlyStandReplacement
                Dim exB As Double = 0, exC As Double = 0
                If esr And .eOverrideHarv Then
                    exB = .eHarvBenefits : exC = .eHarvCosts
                ElseIf esr Then
                    Dim h() As clsHarvest = {}, k() As clsCost = {}
                    Dim age As Integer = CInt(Math.Truncate(cRGM(.eRegID).cEconDataPreOAF(.eHarvRowID).YearSinceDisturbance + 0.00001))
                    RunWith(cECO(.eRegID), cRGM(.eRegID), cSet, .eProductID, cECO(.eRegID).cLocation.OAF1, cECO(.eRegID).cLocation.OAF2, age, eHarvAgeMode.Manual, .eHarvRowID, Double.NaN, h, k)
                    exB = h(h.GetUpperBound(0)).BenefitBaseYear
                    For Each x As clsCost In k
                        If x.ActYear = h(h.GetUpperBound(0)).HarvYear AndAlso (x.eCostType = eCostType.HarvestFinal Or x.eCostType = eCostType.Manufacture) Then exC += x.AmountBaseYear
                    Next
                End If

                Dim cHarv() As clsHarvest = {}, cCost() As clsCost = {}
                Dim silv As Double = Double.NaN
                If esr And .eOverrideSilv Then silv = .eSilvCosts
                ' A base year of -1 (a column read from a project file) is the economics' own.
                Dim baseYear As Integer = .iBaseYear
                If baseYear = -1 Then baseYear = eco.cInfo.AgeAtBaseYear
                RunWith(eco, rgm, cSet, .ProductID, .dOAF1, .dOAF2, baseYear, .HarvMode, .HarvRow, silv, cHarv, cCost)
                Dim last As clsHarvest = cHarv(cHarv.GetUpperBound(0))
                Dim ben As Double = CalcBenefits(cHarv, cCost, cSet) + exB, cst As Double = CalcCostsIR(cHarv, cCost, cSet) - exC
                Dim sv As Double = CalcSV(cHarv, cCost, cSet, -1) + exB - exC
                Dim mirr As String = ReinvestIRRText(cHarv, cCost, cSet, exB, exC)
                ' From here on the replaced stand's harvest counts as a cost, less its benefit, at the base year.
                If esr Then
                    ReDim Preserve cCost(cCost.GetUpperBound(0) + 1)
                    cCost(cCost.GetUpperBound(0)) = New clsCost With {.eCostType = eCostType.HarvestFinal, .AmountBaseYear = exC - exB, .ActYear = baseYear, .PeriodToZero = baseYear}
                End If

                Dim r() As String = {rgm.cProductGroups(.ProductID).Name, cSet.OverrideName, sHarvAgeDesc(.HarvMode),
                    .dOAF1.ToString("0.00#"), .dOAF2.ToString("0.00#"), "no", "", "", "", "",
                    baseYear.ToString("0"), last.HarvYear.ToString("0.0"), last.MerchVolRemoved.ToString("0.0"),
                    ben.ToString("#,0"), cst.ToString("#,0"), CalcNPV(cHarv, cCost, cSet, -1).ToString("#,0"), sv.ToString("#,0"),
                    IRRText(cHarv, cCost, cSet), "", mirr}
                If Not cSet.UserOverride Then r(1) = cSet.ToString
                If .dOAF1 = -1 Then r(3) = "[" & rgm.cLocation.OAF1.ToString("0.00#") & "]"
                If .dOAF2 = -1 Then r(4) = "[" & rgm.cLocation.OAF2.ToString("0.00#") & "]"
                If .iBaseYear = -1 Then r(rowBaseYear) = "[" & r(rowBaseYear) & "]"
                If esr Then
                    r(5) = "yes" : r(6) = cRGM(.eRegID).filename : r(7) = exB.ToString("#,0") : r(8) = exC.ToString("#,0")
                    If .eOverrideSilv Then r(9) = .eSilvCosts.ToString("#,0") Else r(9) = "from regime"
                End If
                ' The first column's harvests count as costs, and its costs as savings, in the others' incremental cash flow.
                If c = 0 Then
                    harv0 = cHarv : cost0 = cCost
                Else
                    ' ReDim Preserve gives inc a new array each time, so cCost itself is left as it is.
                    Dim inc() As clsCost = cCost
                    For Each k As clsCost In cost0
                        ReDim Preserve inc(inc.GetUpperBound(0) + 1)
                        inc(inc.GetUpperBound(0)) = New clsCost With {.eCostType = k.eCostType, .AmountBaseYear = -k.AmountBaseYear, .PeriodToBaseYear = k.PeriodToBaseYear}
                    Next
                    For Each h As clsHarvest In harv0
                        If h.PeriodToBaseYear > 0 Then
                            ReDim Preserve inc(inc.GetUpperBound(0) + 1)
                            inc(inc.GetUpperBound(0)) = New clsCost With {.eCostType = eCostType.HarvestFinal, .AmountBaseYear = h.BenefitBaseYear, .PeriodToBaseYear = h.PeriodToBaseYear}
                        End If
                    Next
                    r(rowIncIRR) = IRRText(cHarv, inc, cSet)
                End If
                For i As Integer = 0 To r.GetUpperBound(0)
                    compareCells(i, c) = r(i)
                Next
            End With
        Next
    End Sub

    ''' <summary>
    ''' Modified IRR: benefits reinvested at the reinvestment rate to the final harvest, costs
    ''' financed at the discount rate, with a replaced stand's benefits and costs at the base year.
    ''' n/c when there are no costs or no years.
    ''' </summary>
    Private Function ReinvestIRRText(ByVal cHarv() As clsHarvest, ByVal cCost() As clsCost, ByVal cSet As clsDiscountAssumptions, ByVal exB As Double, ByVal exC As Double) As String
        Dim n As Integer = cHarv(cHarv.GetUpperBound(0)).PeriodToBaseYear
        Dim pvB As Double = CalcNPV(cHarv, {}, cSet, cSet.ReinvestmentRate) + exB
        Dim pvC As Double = CalcNPV(cHarv, {}, cSet, -1) - CalcNPV(cHarv, cCost, cSet, -1) + exC
        If n <= 0 Or pvC <= 0 Or pvB <= 0 Then Return "n/c"
        Return (((pvB * (1 + cSet.ReinvestmentRate) ^ n / pvC) ^ (1 / n) - 1) * 100).ToString("0.000")
    End Function

    ''' <summary>
    ''' Harvests and costs (CalcRun) of rgm with the economics' product group, OAFs, base year and
    ''' harvest age set for the run and put back after it. In a harvest age mode other than Manual
    ''' the row is the one the mode picks for these settings. A silviculture cost (not NaN) stands in
    ''' for the regeneration costs, at stand establishment.
    ''' </summary>
    Private Sub RunWith(ByVal eco As clsEconomics, ByVal rgm As clsRegime, ByVal cSet As clsDiscountAssumptions, ByVal prod As Integer, ByVal oaf1 As Double, ByVal oaf2 As Double,
                        ByVal baseYear As Integer, ByVal mode As eHarvAgeMode, ByVal row As Integer, ByVal silvCosts As Double, ByRef cHarv() As clsHarvest, ByRef cCost() As clsCost)
        Dim sProd As Integer = eco.curProductID, sOAF1 As Double = eco.cLocation.OAF1, sOAF2 As Double = eco.cLocation.OAF2, sBase As Integer = eco.cInfo.AgeAtBaseYear
        Dim sMode As eHarvAgeMode = eco.HarvMode, sRow As Integer = eco.HarvRow, sAges() As Integer = CType(eco.hrvAge.Clone, Integer())
        eco.curProductID = prod : eco.cLocation.OAF1 = oaf1 : eco.cLocation.OAF2 = oaf2 : eco.cInfo.AgeAtBaseYear = baseYear
        eco.HarvMode = mode : eco.HarvRow = row
        If mode <> eHarvAgeMode.Manual Then
            eco.hrvAge(0) = GetDefaultHarvAgeID(eco, rgm)
            CalcResults(eco, rgm, cSet, False)
            eco.HarvRow = HarvAgeToRowID(eco, rgm)
        End If
        cHarv = {} : cCost = {}
        CalcRun(eco, rgm, cCost, cHarv, cSet)
        If Not Double.IsNaN(silvCosts) Then
            Dim kept() As clsCost = {}
            For Each k As clsCost In cCost
                If k.eCostType <> eCostType.PreRegen And k.eCostType <> eCostType.PostRegen Then
                    ReDim Preserve kept(kept.GetUpperBound(0) + 1)
                    kept(kept.GetUpperBound(0)) = k
                End If
            Next
            cCost = kept
            Dim sect As clsActSection = Nothing
            For Each s As clsActSection In cActSection
                If s.CostType = eCostType.PreRegen Then
                    sect = s
                    Exit For
                End If
            Next
            AddCost(cCost, eCostType.PreRegen, silvCosts, 0, sect, -1, -1, cSet, eco)
        End If
        eco.curProductID = sProd : eco.cLocation.OAF1 = sOAF1 : eco.cLocation.OAF2 = sOAF2 : eco.cInfo.AgeAtBaseYear = sBase
        eco.HarvMode = sMode : eco.HarvRow = sRow : eco.hrvAge = sAges
        UpdateOAFs(eco, rgm)
    End Sub

    ''' <summary>
    ''' Builds the Compare page in repRows: a title, a header row with each column's regime and its
    ''' switch (&lt;, to the first place) and close (x) spots, then a row per compare row. The
    ''' selected column is drawn as an input. Sets the bands the picCompare mouse handlers test (in
    ''' report units) and each column's place and spots (in picture pixels).
    ''' </summary>
    Friend Sub CompareToReport(ByRef rows() As clsRow, ByRef cells(,) As String, ByVal comp() As clsCompare)
        SetupReport()
        Dim n As Integer = comp.GetUpperBound(0)
        Dim head(3 * n + 3) As Integer, body(n + 1) As Integer
        head(0) = 2500 : body(0) = 2500
        For c As Integer = 0 To n
            head(3 * c + 1) = 250 : head(3 * c + 2) = 1500 : head(3 * c + 3) = 250 : body(c + 1) = 2000
        Next
        ReDim Preserve repTabs(5)
        repTabs(4) = New clsRepTabs(head)
        repTabs(5) = New clsRepTabs(body)

        ReDim repRows(-1)
        AddRow(New clsRepRow("Compare", 400, 0, -1, {1}))
        CompareHeaderTop = 400 : CompareHeaderHeight = 0
        CompareExistingTop = 0 : CompareBaseRowTop = 0 : CompareNonSenseTop = 0
        If n > -1 Then
            CompareHeaderHeight = 400
            Dim hd(3 * n + 3) As String, hc(3 * n + 3) As Integer
            hd(0) = "Regime" : hc(0) = 4
            For c As Integer = 0 To n
                hd(3 * c + 1) = "" : hd(3 * c + 2) = cRGM(comp(c).RegID).filename : hd(3 * c + 3) = "x"
                For j As Integer = 1 To 3
                    If c = SelCompareID Then hc(3 * c + j) = 10 Else hc(3 * c + j) = 5
                Next
                With comp(c)
                    .Left = (2500 + c * 2000) \ formScale
                    .Right = (2500 + (c + 1) * 2000) \ formScale
                    .HotSpotSwitch = Rectangle.Empty
                    If c > 0 Then
                        hd(3 * c + 1) = "<"
                        .HotSpotSwitch = New Rectangle(.Left, CompareHeaderTop \ formScale, 250 \ formScale, CompareHeaderHeight \ formScale)
                    End If
                    .HotSpotClose = New Rectangle(.Right - 250 \ formScale, CompareHeaderTop \ formScale, 250 \ formScale, CompareHeaderHeight \ formScale)
                End With
            Next
            AddRow(New clsRepRow(hd, CompareHeaderHeight, 4, -1, hc))
            Dim top As Integer = CompareHeaderTop + CompareHeaderHeight
            For i As Integer = 0 To rows.GetUpperBound(0)
                If (i >= rowESR And i < rowBaseYear And Not ShowEarlyStandReplacementIRR) Or (i = rowIncIRR And Not ShowIncIRR) Or (i = rowReinvestIRR And Not ShowReinvestIRR) Then Continue For
                If i = rowESR Or (i = rowBaseYear And Not ShowEarlyStandReplacementIRR) Then CompareExistingTop = top
                If i = rowBaseYear Then CompareBaseRowTop = top : CompareNonSenseTop = top + 200
                Dim t(n + 1) As String, ids(n + 1) As Integer
                t(0) = rows(i).text
                If rows(i).bold = 1 Then ids(0) = 13 Else ids(0) = 6
                For c As Integer = 0 To n
                    t(c + 1) = cells(i, c)
                    If c = SelCompareID Then
                        ids(c + 1) = 10
                    ElseIf rows(i).bold = 1 Then
                        ids(c + 1) = 12
                    Else
                        ids(c + 1) = 3
                    End If
                Next
                AddRow(New clsRepRow(t, 200, 5, -1, ids))
                top += 200
            Next
            AddRow(New clsRepRow("", 200, 0, -1, Nothing))
            AddRow(New clsRepRow("(All revenues and costs are in constant " & ProgramYear.ToString("0000") & " Canadian dollars)", 200, 0, -1, {0}))
        End If
    End Sub

End Module
