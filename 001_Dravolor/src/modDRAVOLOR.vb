' Turns a simulated stand regime into discounted cash flows and reports soil value and internal
' rate of return. AddHarvest appends one harvest record per harvest row and prices product volumes
' through ProductPrice. SetupCost then walks the active activity templates, reruns each one's
' calculation through ReCalcActivity and appends cost records through AddCost. The final harvest
' must be the last element of the harvest array, since SetupCost, SubtractCosts and CalcSV take
' the last harvest as the final one. CheckIRR, CalcIRRvb and CalcSV read the finished arrays. The
' Load routines fill settings objects from tagged text lines, whose tags match without regard to
' case under Option Compare Text.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.FileIO

Partial Module modDRAVOLOR
    ''' <summary>
    ''' Target year for product prices: ProductPrice carries catalogue values from their ValueYear
    ''' to this year.
    ''' </summary>
    Friend ProgramYear As Integer
    ''' <summary>
    ''' SetupCost searches this array for the last section whose CostType is HarvestFinal or
    ''' HarvestCT, and attaches those sections to harvest costs.
    ''' </summary>
    Friend cActSection() As clsActSection
    Friend cCompare() As clsCompare
    ''' <summary>
    ''' Indexed by activity ID. ReCalcActivity and SetupCost use the same index, and AddCost stores
    ''' it as ActivityID.
    ''' </summary>
    Friend cActTemp() As clsActivityTemplate
    ''' <summary>
    ''' ReCalcActivity reruns every entry whose ActID and SectID match the activity and its current
    ''' method section.
    ''' </summary>
    Friend GlobalCalc() As clsCalcLink

    ''' <summary>
    ''' Builds the same cash flow as CalcIRRvb and reports why an IRR cannot be computed: an empty
    ''' string when flows of both signs exist, otherwise a message. Example: flows -100, 0, 250 give
    ''' an empty string; 0, 0, 250 give "No Treatment Costs"; an all-zero or all-negative flow gives
    ''' "No Benefits".
    ''' </summary>
    Friend Function CheckIRR(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, cSet As clsDiscountAssumptions) As String
        Dim nPeriods As Integer = 0
        For j = 0 To cHarv.GetUpperBound(0)
            If nPeriods < cHarv(j).PeriodToBaseYear Then nPeriods = cHarv(j).PeriodToBaseYear
        Next j
        For j = 0 To Costs.GetUpperBound(0)
            If nPeriods < Costs(j).PeriodToBaseYear Then nPeriods = Costs(j).PeriodToBaseYear
        Next j
        ' nPeriods starts at 0, so negative periods never shrink the array below one element, and
        ' benefits at period 0 or earlier are left out.
        Dim fv(nPeriods) As Double
        For j = 0 To cHarv.GetUpperBound(0)
            If cHarv(j).PeriodToBaseYear > 0 Then fv(cHarv(j).PeriodToBaseYear) += +cHarv(j).BenefitBaseYear
        Next j
        SubtractCosts(fv, cHarv, Costs)
        Dim pos As Boolean = False
        Dim neg As Boolean = False
        For k As Integer = 0 To nPeriods
            If fv(k) > 0 Then pos = True
            If fv(k) < 0 Then neg = True
        Next k
        If pos Then
            If neg Then
                Return ""
            Else
                Return "No Treatment Costs"
            End If
        Else
            Return ("No Benefits")
        End If
    End Function

    ''' <summary>
    ''' Takes the costs off the cash flow fv, indexed by the period from the base year, as CheckIRR
    ''' and CalcIRRvb see it. An annual cost falls in every year from 1 to the final harvest, as in
    ''' CalcSV; other costs before the base year are not placed.
    ''' </summary>
    Private Sub SubtractCosts(ByVal fv() As Double, ByVal cHarv() As clsHarvest, ByVal Costs() As clsCost)
        ' The array is passed ByVal, but the reference points at the caller's array, so the
        ' subtractions are seen by CheckIRR and CalcIRRvb. Annual costs use AmountZero while other
        ' costs use AmountBaseYear.
        For j = 0 To Costs.GetUpperBound(0)
            If Costs(j).eCostType = eCostType.Annual Then
                For k As Integer = Max(0, Costs(j).PeriodToBaseYear + 1) To cHarv(cHarv.GetUpperBound(0)).PeriodToBaseYear : fv(k) -= Costs(j).AmountZero : Next
            ElseIf Costs(j).PeriodToBaseYear >= 0 Then
                fv(Costs(j).PeriodToBaseYear) -= Costs(j).AmountBaseYear
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the per-period internal rate of return of the base-year cash flow, found by the
    ''' Visual Basic IRR function starting from a guess of 0.01. IRR throws when the flow lacks a
    ''' positive and a negative value or when no rate is found; every exception yields Double.NaN,
    ''' so CheckIRR gives the reason. Example: flows -100, 110 give 0.10.
    ''' </summary>
    Friend Function CalcIRRvb(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, cSet As clsDiscountAssumptions, Optional SiteValue As Double = 0) As Double
        Dim nPeriods As Integer = 0
        For j = 0 To cHarv.GetUpperBound(0)
            If nPeriods < cHarv(j).PeriodToBaseYear Then nPeriods = cHarv(j).PeriodToBaseYear
        Next j
        For j = 0 To Costs.GetUpperBound(0)
            If nPeriods < Costs(j).PeriodToBaseYear Then nPeriods = Costs(j).PeriodToBaseYear
        Next j

        Dim fv(nPeriods) As Double
        For j = 0 To cHarv.GetUpperBound(0)
            If cHarv(j).PeriodToBaseYear > 0 Then fv(cHarv(j).PeriodToBaseYear) += +cHarv(j).BenefitBaseYear
        Next j
        SubtractCosts(fv, cHarv, Costs)
        Try
            Return IRR(fv, 0.01)
        Catch ex As ArgumentException
            Return Double.NaN
        Catch ex As Exception
            Return Double.NaN
        End Try
    End Function
    ''' <summary>
    ''' Soil value: benefits and costs are compounded forward to the final harvest year T, netted,
    ''' and divided by (1+r)^T - 1. That divisor turns one rotation's value at T into the present
    ''' value of an endless series of identical rotations. Example: r = 0.05, T = 2 and one harvest
    ''' of 1000 at year 2 with no costs give 1000 / 0.1025 ≈ 9756. A rate of 0 makes the divisor 0,
    ''' so the Double result is infinite or NaN rather than an exception.
    ''' </summary>
    Friend Function CalcSV(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, ByRef cSet As clsDiscountAssumptions, Optional InterestRateOverride As Double = -1) As Double
        ' HarvYear is converted to Integer by rounding half to even, so a final harvest at 60.5
        ' gives T = 60 here, while the harvest exponents below keep fractional years.
        Dim Period As Integer = cHarv(cHarv.GetUpperBound(0)).HarvYear
        Dim SV As Double = 0

        ' Calculate Discount Factor 
        Dim DiscountFac As Double
        ' -1 is the sentinel for "no override", so a rate of exactly -1 cannot be passed. Any
        ' other value, including 0, replaces DiscountRate.
        If InterestRateOverride <> -1 Then
            DiscountFac = 1 + InterestRateOverride
        Else : DiscountFac = 1 + cSet.DiscountRate
        End If

        ' Harvest benefits 
        For j = 0 To cHarv.GetUpperBound(0)
            SV += cHarv(j).BenefitZero * DiscountFac ^ (Period - cHarv(j).HarvYear)
        Next j

        ' Costs 
        For j = 0 To Costs.GetUpperBound(0)
            Select Case Costs(j).eCostType
                Case eCostType.Annual
                    ' Exponents 1 to T amount to one payment at the start of each year 0 to T-1,
                    ' compounded to T.
                    For p = 1 To Period
                        SV -= Costs(j).AmountZero * DiscountFac ^ p
                    Next p
                Case eCostType.none
                    'do nothing
                Case Else
                    ' Other costs are compounded from their ActYear to T; a cost after T gets a
                    ' negative exponent and is discounted back.
                    SV -= Costs(j).AmountZero * DiscountFac ^ (Period - Costs(j).ActYear)
            End Select
        Next j

        ' Total Soil Value 
        SV = SV / (DiscountFac ^ Period - 1)
        CalcSV = SV

    End Function

    ''' <summary>
    ''' Reruns the global calculations tied to activity a's current method section and returns the
    ''' result stored under that method's GlobalCalcID, scaled by the section's MethodFactor. cSect
    ''' is indexed by curMethodSection, but cMethods by curMethodSection - 1.
    ''' </summary>
    Friend Function ReCalcActivity(ByVal a As Integer, ByRef eco As clsEconomics, ByRef rgm As clsRegime, ByRef sett As clsDiscountAssumptions) As Double

        'a = ActivityID to recalculate
        Dim mthdFactor As Double = modForm.cForm(cActTemp(a).FormID).cSect(cActTemp(a).curMethodSection).MethodFactor
        Dim nGID As Integer = cActTemp(a).cMethods(cActTemp(a).curMethodSection - 1).GlobalCalcID

        ' update global calculations
        For j = 0 To GlobalCalc.GetUpperBound(0)
            If GlobalCalc(j).ActID = a Then
                If GlobalCalc(j).SectID = cActTemp(a).curMethodSection Then
                    CalcCalc(j, eco, rgm, sett)
                End If
            End If
        Next

        ' Factors 0, 1 and -1 leave the value unchanged. Any other factor multiplies the stored
        ' result in eco.cCalcResults itself, not only the return value: 200 with factor 0.5 stores
        ' and returns 100.
        If mthdFactor <> 0 And mthdFactor <> 1 And mthdFactor <> -1 Then eco.cCalcResults(nGID).dValue *= mthdFactor
        Return eco.cCalcResults(nGID).dValue

    End Function


    ''' <summary>
    ''' Appends one cost record per active activity, and one per harvest for harvest and
    ''' manufacturing costs, each placed at the year its cost type calls for. cHarv must already
    ''' hold every harvest, with the final one last. Eco.HarvRow is pointed at each harvest's row
    ''' before the activity is recalculated.
    ''' </summary>
    Friend Sub SetupCost(ByRef cCost() As clsCost, cHarv() As clsHarvest, ByRef Eco As clsEconomics, ByRef Rgm As clsRegime, sett As clsDiscountAssumptions)
        Dim arrayLength As Integer = 0
        Dim lastHarvYear As Double = cHarv(cHarv.GetUpperBound(0)).HarvYear
        Dim oldHarvRow As Integer = Eco.HarvRow
        Dim cSect As clsActSection = Nothing
        Dim cCTSect As clsActSection = Nothing

        For j = 0 To cActSection.GetUpperBound(0)
            ' If several sections share a cost type the last one wins; with none, the variable
            ' stays Nothing.
            If cActSection(j).CostType = eCostType.HarvestFinal Then cSect = cActSection(j)
            If cActSection(j).CostType = eCostType.HarvestCT Then cCTSect = cActSection(j)
        Next j

        ' Find the next regen cost after a clearcut
        Dim aftCTHarvNum As Integer = cHarv.GetUpperBound(0)
        ' The downward scan leaves the lowest index among non-final harvests that have a CT
        ' removal row, or the final harvest's index if none do. Example: harvests 0, 1, 2 with
        ' only harvest 1 having a removal row give 1.
        For j = cHarv.GetUpperBound(0) - 1 To 0 Step -1
            If cHarv(j).rowCTRemoval <> -1 Then aftCTHarvNum = j
        Next j

        For j = 0 To cActTemp.GetUpperBound(0)

            With cActTemp(j)
                ' An activity is costed only when switched on and either non-financial or
                ' FinancialAnalysis is set.
                If .curActivityOn = 1 AndAlso (.Financial = 0 Or sett.FinancialAnalysis) Then

                    Dim Cost As Double

                    Select Case .cActSect.CostType
                        Case eCostType.Annual
                            Cost = ReCalcActivity(j, Eco, Rgm, sett)
                            AddCost(cCost, eCostType.Annual, Cost, 0, .cActSect, j, -1, sett, Eco)
                        Case eCostType.PreRegen, eCostType.PostRegen
                            'if regen costs are after the last harvest year, they are deferred until future harvests, so don't add them here
                            If .curYear <= lastHarvYear Then
                                Cost = ReCalcActivity(j, Eco, Rgm, sett)
                                Dim eType As eCostType = eCostType.PreRegen
                                ' The recorded type follows the template's PostRegen flag, not the
                                ' section's CostType, so a PreRegen section can produce a
                                ' PostRegen cost.
                                If .PostRegen = 1 Then eType = eCostType.PostRegen
                                If eType = eCostType.PreRegen Then 'add regen costs with harvest costs
                                    If sett.RegenCostAtHarvest Then 'put regen costs with harvest costs (All costs aligned at harvest)
                                        ' arrayLength is still 0 here, so the year is curYear plus
                                        ' the final harvest year: curYear 2 with a final harvest
                                        ' at 60 gives 62.
                                        AddCost(cCost, eType, Cost, .curYear + cHarv(cHarv.GetUpperBound(0)).HarvYear + arrayLength, .cActSect, j, -1, sett, Eco)
                                    Else : AddCost(cCost, eType, Cost, .curYear, .cActSect, j, -1, sett, Eco) 'put regen costs at year post harvest, no realignement
                                    End If
                                Else : AddCost(cCost, eType, Cost, .curYear, .cActSect, j, -1, sett, Eco) ' put post regen costs at year post harvest no realignement
                                End If
                            End If
                        Case eCostType.Development 'creates an NPV cost of treatment: specified units per/ha * current unit price * future value harvest (final/CT) per hectare
                            ' The cost goes at the year of harvest aftCTHarvNum from the scan
                            ' above, which is the final harvest when no harvest has a CT removal
                            ' row.
                            Cost = ReCalcActivity(j, Eco, Rgm, sett)
                            'based on current market value, supply and demand variables aren't locally meaningful development costs wont't reflect current market
                            'a cheaper solution would be to return the current implied value of the stand based on current pricing, then take the appropriate portion of that value
                            'This handles the treatment cost. We should take the portion of implied value it takes to treat the area. But we will assume that the price of treatment only scales 
                            'up and down directly with the price of timber (the portion is taken by area)  

                            AddCost(cCost, eCostType.Development, Cost, cHarv(aftCTHarvNum).HarvYear, .cActSect, j, -1, sett, Eco)
                        Case eCostType.HarvestFinal
                            ' do cost for final Harvest and CTs
                            For a = 0 To cHarv.GetUpperBound(0)

                                Eco.HarvRow = cHarv(a).rowCur
                                Dim cST As clsActSection = cCTSect
                                ' Non-final harvests are charged under the CT section and the
                                ' final one under the final-harvest section; the record takes that
                                ' section's CostType.
                                If a = cHarv.GetUpperBound(0) Then cST = cSect
                                Dim vol As Double = 1.0
                                Dim availHarv As Boolean = True
                                ' Under Option Compare Text these unit strings match without
                                ' regard to case. Units other than the two shown keep vol = 1 and
                                ' charge every harvest.
                                Select Case .Units
                                    Case "/m³"
                                        If a = cHarv.GetUpperBound(0) Then
                                            ' Final harvest volume is the total volume, so no modifications needed. 
                                            vol = Rgm.cEconData(cHarv(a).rowCur).VolMerch
                                        Else
                                            ' With no removal row, the thinning volume is the drop
                                            ' in merchantable volume from the previous row to
                                            ' rowCur; otherwise it is the removal row's volume.
                                            If cHarv(a).rowCTRemoval = -1 Then
                                                ' Case where CT is done as only treatment. 
                                                vol = Rgm.cEconData(cHarv(a).rowCur - 1).VolMerch - Rgm.cEconData(cHarv(a).rowCur).VolMerch
                                            Else
                                                ' Generic CT modeled as NDT at one time point, product utilization is not done here. 
                                                vol = Rgm.cEconData(cHarv(a).rowCTRemoval).VolMerch
                                            End If
                                        End If
                                    Case "/ha"
                                        vol = 1.0
                                        ' A per-hectare harvest cost is charged only at the final
                                        ' harvest.
                                        availHarv = (a = cHarv.GetUpperBound(0))
                                End Select
                                If availHarv Then
                                    Cost = ReCalcActivity(j, Eco, Rgm, sett) * vol
                                    ' Activities named "TTT" (in any case) are skipped for
                                    ' thinning harvests but still charged at the final harvest.
                                    ' HarvestID records which harvest the cost belongs to.
                                    If Not (.Name = "TTT" And cST Is cCTSect) Then AddCost(cCost, cST.CostType, Cost, cHarv(a).HarvYear, cST, j, a, sett, Eco)
                                End If
                            Next a

                        Case eCostType.HarvestCT
                            ' do cost for final Harvest CTs (harvest costs with Generic Commercial Thinning are only for the removed trees. 
                            For c = 0 To cHarv.GetUpperBound(0) - 1

                                Eco.HarvRow = cHarv(c).rowCur
                                Dim vol As Double = 1.0
                                Select Case .Units
                                    Case "/m³"
                                        If cHarv(c).rowCTRemoval = -1 Then
                                            ' Case where CT is done as only treatment. 
                                            vol = Rgm.cEconData(cHarv(c).rowCur - 1).VolMerch - Rgm.cEconData(cHarv(c).rowCur).VolMerch
                                        Else
                                            ' Generic CT modeled as NDT at one time point, product utilization is not done here. 
                                            vol = Rgm.cEconData(cHarv(c).rowCTRemoval).VolMerch
                                        End If
                                    Case "/ha"
                                        vol = 1.0
                                End Select
                                Cost = ReCalcActivity(j, Eco, Rgm, sett) * vol
                                AddCost(cCost, eCostType.HarvestCT, Cost, cHarv(c).HarvYear, .cActSect, j, c, sett, Eco)
                            Next c
                        Case eCostType.Manufacture
                            ' Each harvest is charged the recalculated per-unit cost times its
                            ' LumberMBF, the volume AddHarvest summed over MBF categories. HarvRow
                            ' points at the removal row for thinnings that have one.
                            For k = 0 To cHarv.GetUpperBound(0)

                                ' Added 4.4.5
                                ' Case where generic CT is NDT, so volume utilized comes from initial harvest, not CT
                                If k = cHarv.GetUpperBound(0) Then
                                    Eco.HarvRow = cHarv(k).rowCur
                                Else
                                    If cHarv(k).rowCTRemoval = -1 Then
                                        Eco.HarvRow = cHarv(k).rowCur
                                    Else : Eco.HarvRow = cHarv(k).rowCTRemoval
                                    End If
                                End If

                                Cost = ReCalcActivity(j, Eco, Rgm, sett) * cHarv(k).LumberMBF
                                AddCost(cCost, eCostType.Manufacture, Cost, cHarv(k).HarvYear, .cActSect, j, -1, sett, Eco)
                            Next k
                    End Select

                End If
            End With
        Next j

        ' Restored so callers see the row they set, since the harvest and manufacturing cases
        ' above overwrite it.
        Eco.HarvRow = oldHarvRow

    End Sub

    ''' <summary>
    ''' Adds each cost's base-year amount into dRate at its section ID, so dRate must already be
    ''' sized past the largest ID; nothing is cleared first. An annual cost is added CInt(curYear)
    ''' times, and CInt rounds half to even: 12.5 gives 12 and 13.5 gives 14. Costs of type none are
    ''' skipped.
    ''' </summary>
    Friend Sub SummarizeCosts(ByRef dRate() As Double, ByRef cCost() As clsCost, ByVal curYear As Double)

        For j = 0 To cCost.GetUpperBound(0)
            With cCost(j)
                If .eCostType = eCostType.Annual Then
                    For k = 1 To CInt(curYear)
                        dRate(.cActSect.ID) += .AmountBaseYear
                    Next
                ElseIf .eCostType = eCostType.none Then
                    'do nothing
                Else : dRate(.cActSect.ID) += .AmountBaseYear
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Appends one cost record, growing cCost by one with ReDim Preserve, so cCost must already be
    ''' an array (an empty one has upper bound -1). Amount is at today's prices. It is grown by
    ''' RealCostInc for at most RealIncDuration periods, once to the base year and once to year
    ''' zero.
    ''' </summary>
    Friend Sub AddCost(ByRef cCost() As clsCost, ByVal eCostType As eCostType, ByVal Amount As Double, ByVal Year As Double, ByVal cActSect As clsActSection, ByVal ActivityID As Integer, ByVal HarvestID As Integer, ByRef cSet As clsDiscountAssumptions, ByRef eco As clsEconomics)

        ReDim Preserve cCost(cCost.GetUpperBound(0) + 1)
        cCost(cCost.GetUpperBound(0)) = New clsCost

        With cCost(cCost.GetUpperBound(0))

            .eCostType = eCostType
            .ActYear = Year
            ' The 0.00001 guards against a year stored just below a whole number: 29.999995
            ' becomes 30, not 29.
            .PeriodToZero = CInt(Truncate(Year + 0.00001))
            .PeriodToBaseYear = .PeriodToZero - eco.cInfo.AgeAtBaseYear

            ' Before the base year the exponent is negative, so the factor shrinks the amount.
            ' Example: RealCostInc 0.02, duration 10 and period 15 give 1.02^10 ≈ 1.219.
            Dim nPeriods As Integer = Min(cSet.RealIncDuration, .PeriodToBaseYear)
            Dim f As Double = (1.0 + cSet.RealCostInc) ^ nPeriods
            ' Costs before the base year count only when sunk costs are included; both sides are
            ' truncated with the same small guard.
            If cSet.IncludeSunkCostsBenefits Or (Truncate(Year + 0.00001) >= Truncate(eco.cInfo.AgeAtBaseYear + 0.00001)) Then
                .AmountBaseYear = Amount * f
            Else
                .AmountBaseYear = 0
            End If
            nPeriods = Min(cSet.RealIncDuration, .PeriodToZero)
            f = (1.0 + cSet.RealCostInc) ^ nPeriods
            .AmountZero = Amount * f

            .cActSect = cActSect         'this is a reference type
            .ActivityID = ActivityID
            .HarvestID = HarvestID

        End With

    End Sub

    ''' <summary>
    ''' The price of a product subtype of a species: the economics' override (0 means "no
    ''' override", so a price cannot be overridden to zero), else the catalogue value carried from
    ''' its ValueYear to ProgramYear at the deflation rate. For example, a rate of 0.03 over 2
    ''' years multiplies by 1.0609.
    ''' </summary>
    Friend Function ProductPrice(ByVal eco As clsEconomics, ByVal spec As Integer, ByVal prod As Integer, ByVal subType As Integer, ByVal cSet As clsDiscountAssumptions) As Double
        If eco.ProductOverrides(spec, prod, subType) <> 0 Then Return eco.ProductOverrides(spec, prod, subType)
        Dim price As Double = cProductTypes(prod).SubType(subType).Value(spec)
        ' A ValueYear after ProgramYear gives a negative exponent, so the price is divided
        ' instead: a rate of 0.03 and one year later divides by 1.03.
        If cProductTypes(prod).ValueYear <> ProgramYear Then price *= (1.0 + cSet.DeflationRate) ^ (ProgramYear - cProductTypes(prod).ValueYear)
        Return price
    End Function

    ''' <summary>
    ''' Appends a harvest record for regime row Row, or does nothing when Row is -1. Volumes and
    ''' benefits come from the product group chosen by Eco.curProductID and are read at CTRow when a
    ''' removal row is given, at Row otherwise. The harvest year always comes from Row.
    ''' </summary>
    Friend Sub AddHarvest(ByRef cHarv() As clsHarvest, ByRef Eco As clsEconomics, ByRef Rgm As clsRegime, ByVal Row As Integer, ByRef cSet As clsDiscountAssumptions, Optional CTRow As Integer = -1)

        If Row <> -1 Then
            Dim pgIdx As Integer = Eco.curProductID
            Dim priceBaseYear As Double
            Dim priceZero As Double

            ReDim Preserve cHarv(cHarv.GetUpperBound(0) + 1)
            cHarv(cHarv.GetUpperBound(0)) = New clsHarvest

            With rgm.cProductGroups(pgIdx)

                cHarv(cHarv.GetUpperBound(0)).LumberMBF = 0

                ' The category arrays are zeroed in place, so they must already exist with one
                ' slot per entry of cProductCategory.
                For j = 0 To cHarv(cHarv.GetUpperBound(0)).VolumeByCategory.GetUpperBound(0)
                    cHarv(cHarv.GetUpperBound(0)).VolumeByCategory(j) = 0
                    cHarv(cHarv.GetUpperBound(0)).BenefitBaseYearByCategory(j) = 0
                Next j

                cHarv(cHarv.GetUpperBound(0)).BenefitBaseYear = 0
                cHarv(cHarv.GetUpperBound(0)).BenefitZero = 0

                cHarv(cHarv.GetUpperBound(0)).HarvYear = rgm.cEconData(Row).YearSinceDisturbance
                cHarv(cHarv.GetUpperBound(0)).BaseYear = eco.cInfo.AgeAtBaseYear
                ' Same truncation guard as AddCost, so harvest and cost periods line up.
                cHarv(cHarv.GetUpperBound(0)).PeriodToBaseYear = CInt(Truncate(cHarv(cHarv.GetUpperBound(0)).HarvYear + 0.00001)) - eco.cInfo.AgeAtBaseYear
                cHarv(cHarv.GetUpperBound(0)).PeriodToZero = CInt(Truncate(cHarv(cHarv.GetUpperBound(0)).HarvYear + 0.00001))
                cHarv(cHarv.GetUpperBound(0)).rowCur = Row
                cHarv(cHarv.GetUpperBound(0)).rowCTRemoval = CTRow
                If CTRow = -1 Then
                    cHarv(cHarv.GetUpperBound(0)).MerchVolRemoved = rgm.cEconData(Row).VolMerch
                Else
                    cHarv(cHarv.GetUpperBound(0)).MerchVolRemoved = rgm.cEconData(CTRow).VolMerch
                End If
                ' Price growth factors mirror AddCost's cost factors, capped at RealIncDuration
                ' periods; a negative period gives a factor below 1.
                priceBaseYear = (1.0 + cSet.RealPriceInc) ^ Min(cSet.RealIncDuration, cHarv(cHarv.GetUpperBound(0)).PeriodToBaseYear)
                priceZero = (1.0 + cSet.RealPriceInc) ^ Min(cSet.RealIncDuration, cHarv(cHarv.GetUpperBound(0)).PeriodToZero)
                Dim harvRow As Integer
                If CTRow <> -1 Then
                    harvRow = CTRow
                Else : harvRow = Row
                End If
                ' This routine requires that all products be ales-like volume units and no scaling is done.
                For j = 0 To .cprodspec.GetUpperBound(0)
                    Dim spIndex As Integer = .cProdSpec(j).SpeciesID

                    For k = 0 To .cprodspec(j).cSubType.GetUpperBound(0)

                        ' Total volume....
                        For z = 0 To cProductCategory.GetUpperBound(0)
                            If .cProdSpec(j).cSubType(k).ProductCategory Is cProductCategory(z) Then
                                cHarv(cHarv.GetUpperBound(0)).VolumeByCategory(z) += .cProdSpec(j).cSubType(k).dVolume(harvRow)
                                Exit For
                            End If
                        Next z
                        ' Subtypes with a ProductTypeID or SubTypeID of -1 carry volume only: no
                        ' benefit and no lumber volume.
                        If Not (rgm.cProductGroups(pgIdx).cProdSpec(j).cSubType(k).ProductTypeID = -1) And
                            Not (rgm.cProductGroups(pgIdx).cProdSpec(j).cSubType(k).SubTypeID = -1) Then

                            Dim tempPrice As Double = ProductPrice(eco, spIndex, .cProdSpec(j).cSubType(k).ProductTypeID, .cProdSpec(j).cSubType(k).SubTypeID, cSet)
                            tempPrice *= eco.ProductAdjustments(.cProdSpec(j).cSubType(k).ProductTypeID)
                            ' Harvests before the base year add nothing to base-year benefits;
                            ' unlike AddCost, there is no sunk-benefit option here. Example: price
                            ' 50, adjustment 1.1, factor 1.0 and volume 100 add 5500.
                            If cHarv(cHarv.GetUpperBound(0)).PeriodToBaseYear >= 0 Then
                                cHarv(cHarv.GetUpperBound(0)).BenefitBaseYear += tempPrice * priceBaseYear * .cProdSpec(j).cSubType(k).dVolume(harvRow)
                                For z = 0 To cProductCategory.GetUpperBound(0)
                                    If .cProdSpec(j).cSubType(k).ProductCategory Is cProductCategory(z) Then
                                        cHarv(cHarv.GetUpperBound(0)).BenefitBaseYearByCategory(z) += tempPrice * priceBaseYear * .cProdSpec(j).cSubType(k).dVolume(harvRow)
                                    End If
                                Next
                            End If
                            cHarv(cHarv.GetUpperBound(0)).BenefitZero += tempPrice * priceZero * .cProdSpec(j).cSubType(k).dVolume(harvRow)
                            ' LumberMBF sums raw volume in MBF categories; SetupCost multiplies
                            ' manufacturing costs by it.
                            If .cProdSpec(j).cSubType(k).ProductCategory.isMBF Then
                                cHarv(cHarv.GetUpperBound(0)).LumberMBF += .cProdSpec(j).cSubType(k).dVolume(harvRow)
                            End If
                        End If
                    Next k

                Next j

            End With
        End If

    End Sub

    ''' <summary>
    ''' Reads the economics file named in eco.Header and passes all its lines, from index 0, to
    ''' LoadEcoFile. If the read fails, the message is shown and eco is left as it was.
    ''' </summary>
    Friend Sub LoadECO(ByRef eco As clsEconomics)
        Dim lns() As String
        Try
            ' Path and Name are joined directly, so Path must end with a separator. The file is
            ' decoded as UTF-8.
            lns = System.IO.File.ReadAllLines(eco.Header.Path & eco.Header.Name, System.Text.Encoding.UTF8)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadECO()")
            Return
        End Try

        LoadEcoFile(eco, lns, 0)
    End Sub
    ''' <summary>
    ''' Sets one discount assumption from a tagged line. ConvertInput yields the tag and its
    ''' parameters, only the first parameter is used, and unknown tags are ignored. CDbl and CBool
    ''' follow the current culture, and CBool accepts "True", "False" or a number.
    ''' </summary>
    Friend Sub LoadDiscountAssumptions(ByRef cSet As clsDiscountAssumptions, ln As String)  'This is in the modDRAVOLORcalls set of functions

        Dim tag As String = "" : Dim parms As String() = {}
        ConvertInput(ln, tag, parms)

        With cSet
            Select Case tag
                Case "DiscountRate" : .DiscountRate = CDbl(parms(0))
                Case "RealPriceInc" : .RealPriceInc = CDbl(parms(0))
                Case "RealCostInc" : .RealCostInc = CDbl(parms(0))
                Case "RealIncDuration" : .RealIncDuration = CInt(parms(0))
                Case "DeflationRate" : .DeflationRate = CDbl(parms(0))
                Case "ReinvestmentRate" : .ReinvestmentRate = CDbl(parms(0))
                ' The file tag IncludeSunkCosts drives IncludeSunkCostsBenefits, which AddCost
                ' reads.
                Case "IncludeSunkCosts" : .IncludeSunkCostsBenefits = CBool(parms(0))
                Case "FinancialAnalysis" : .FinancialAnalysis = CBool(parms(0))
                Case "RegenCostAtHarvest" : .RegenCostAtHarvest = CBool(parms(0))
                Case "OverrideName" : .OverrideName = parms(0)
                Case "UserOverride" : .UserOverride = CBool(parms(0))
            End Select

        End With

    End Sub
    ''' <summary>
    ''' Sets one comparison field from a tagged line; unknown tags are ignored. The parameter
    ''' cCompare is a single object and hides the module array of the same name.
    ''' </summary>
    Friend Sub LoadCompare(ByRef cCompare As clsCompare, ln As String)

        Dim tag As String = "" : Dim parms As String() = {}
        ConvertInput(ln, tag, parms)

        With cCompare
            Select Case tag
                ' EcoID follows RegimeID only while it is still -1, so an EcoID line wins
                ' whichever order the two lines come in.
                Case "RegimeID" : .RegID = CInt(parms(0)) : If .EcoID = -1 Then .EcoID = .RegID
                Case "EcoID" : .EcoID = CInt(parms(0))
                Case "DiscountID" : .DisID = CInt(parms(0))
                Case "HarvestMode" : .HarvMode = CInt(parms(0))
                Case "HarvestRow" : .HarvRow = CInt(parms(0))
                Case "HarvestAge" : .HarvAge = CDbl(parms(0))
                Case "ProductID" : .ProductID = CInt(parms(0))
                Case "OAF1" : .dOAF1 = CDbl(parms(0))
                Case "OAF2" : .dOAF2 = CDbl(parms(0))
                Case "StandReplacement"
                    ' The flag is reset first, so any value other than 1, 2, T or TRUE (in any
                    ' case) turns it off; 2 also sets eOverrideHarv.
                    .eEarlyStandReplacement = False
                    Dim tempString As String = parms(0).ToUpper
                    Select Case tempString
                        Case "1" : .eEarlyStandReplacement = True
                        Case "2" : .eEarlyStandReplacement = True : .eOverrideHarv = True
                        Case "T", "TRUE" : .eEarlyStandReplacement = True
                    End Select
                Case "StandReplacementRegID" : .eRegID = CInt(parms(0))
                Case "StandReplacementProdID" : .eProductID = CInt(parms(0))
                Case "StandReplacementHarvestRow" : .eHarvRowID = CInt(parms(0))
                Case "StandReplacementBenefits" : .eHarvBenefits = CDbl(parms(0))
                Case "StandReplacementCosts" : .eHarvCosts = CDbl(parms(0))
                Case "StandReplacementSilvCosts" : .eSilvCosts = CDbl(parms(0))
                Case "StandReplacementOverrideSilvi" : .eOverrideSilv = CBool(parms(0))
                Case "StandReplacementOverrideHarv" : .eOverrideHarv = CBool(parms(0))
            End Select

        End With

    End Sub
    ''' <summary>
    ''' Applies project-level lines: curRgmID selects the current regime on the main form, passing
    ''' False, and curDisID sets modForm.curDisID. Other tags are ignored.
    ''' </summary>
    Friend Sub LoadProjectSection(ln As String)

        Dim tag As String = "" : Dim parms As String() = {}
        ConvertInput(ln, tag, parms)


        With cCompare
            Select Case tag
                Case "curRgmID" : My.Forms.frmDravolor.SetCurRegime(CInt(parms(0)), False)
                Case "curDisID" : modForm.curDisID = CInt(parms(0))
            End Select
        End With

    End Sub

End Module
