Option Compare Text
Option Strict Off
Option Explicit On

Module modMath

    ''' <summary>
    ''' Value at the base age of an amount that falls at stand year "year". Amounts after the base
    ''' age are discounted at the discount rate; sunk amounts (before the base age) are carried
    ''' forward at the sunk cost deflation rate. Real price and cost increases are already in the
    ''' amounts (AddHarvest, AddCost). Example: 1000 at year 30, base age 10, 4% gives 1000 / 1.04^20
    ''' = 456.39.
    ''' </summary>
    Friend Function DiscountRate(ByVal amount As Double, ByVal year As Double, ByVal cSet As clsDiscountAssumptions, ByVal AgeAtBaseYear As Integer) As Double
        Return Discount(amount, year, cSet, AgeAtBaseYear, cSet.DiscountRate)
    End Function

    Private Function Discount(ByVal amount As Double, ByVal year As Double, ByVal cSet As clsDiscountAssumptions, ByVal AgeAtBaseYear As Integer, ByVal rate As Double) As Double
        If year < AgeAtBaseYear Then Return amount * (1.0 + cSet.DeflationRate) ^ (AgeAtBaseYear - year)
        Return amount / (1.0 + rate) ^ (year - AgeAtBaseYear)
    End Function

    ''' <summary>
    ''' Net present value at the base age: discounted benefits less discounted costs. A rate of -1
    ''' uses the discount rate of cSet (the sensitivity analysis passes its own rates).
    ''' </summary>
    Friend Function CalcNPV(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, ByVal cSet As clsDiscountAssumptions, ByVal rate As Double) As Double
        If rate = -1 Then rate = cSet.DiscountRate
        Return PresentBenefits(cHarv, cSet, rate) - PresentCosts(cHarv, Costs, cSet, rate)
    End Function

    ''' <summary>
    ''' Discounted benefits of all harvests. Harvests before the base age have no base-year benefit
    ''' (AddHarvest), so they add nothing.
    ''' </summary>
    Friend Function CalcBenefits(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, ByVal cSet As clsDiscountAssumptions) As Double
        Return PresentBenefits(cHarv, cSet, cSet.DiscountRate)
    End Function

    ''' <summary>
    ''' Discounted costs as a negative amount (income side), so that NPV = benefits + costs. The
    ''' Results page shows them with the sign turned.
    ''' </summary>
    Friend Function CalcCostsIR(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, ByVal cSet As clsDiscountAssumptions) As Double
        Return -PresentCosts(cHarv, Costs, cSet, cSet.DiscountRate)
    End Function

    Private Function PresentBenefits(ByVal cHarv() As clsHarvest, ByVal cSet As clsDiscountAssumptions, ByVal rate As Double) As Double
        Dim sum As Double = 0
        For Each h As clsHarvest In cHarv
            sum += Discount(h.BenefitBaseYear, h.HarvYear, cSet, h.BaseYear, rate)
        Next
        Return sum
    End Function

    ''' <summary>
    ''' Costs are discounted from their ActYear. An annual cost falls in every year 1 to the final
    ''' harvest, as in CalcSV and SummarizeCosts, at its undeflated amount (AddCost books it at year
    ''' 0, sunk once the base age is past); years before the base age only count with sunk costs
    ''' included.
    ''' </summary>
    Private Function PresentCosts(ByVal cHarv() As clsHarvest, ByVal Costs() As clsCost, ByVal cSet As clsDiscountAssumptions, ByVal rate As Double) As Double
        Dim sum As Double = 0
        For Each c As clsCost In Costs
            ' PeriodToZero - PeriodToBaseYear is the age at the base year (AddCost).
            Dim baseAge As Integer = c.PeriodToZero - c.PeriodToBaseYear
            Select Case c.eCostType
                Case eCostType.none
                Case eCostType.Annual
                    Dim Period As Integer = cHarv(cHarv.GetUpperBound(0)).HarvYear
                    For p As Integer = 1 To Period
                        If p >= baseAge Or cSet.IncludeSunkCostsBenefits Then sum += Discount(c.AmountZero, p, cSet, baseAge, rate)
                    Next
                Case Else
                    sum += Discount(c.AmountBaseYear, c.ActYear, cSet, baseAge, rate)
            End Select
        Next
        Return sum
    End Function

    ''' <summary>
    ''' Undiscounted costs of the activity sections whose codes are in a "|" list, for example
    ''' "HAR|DEV|CT". Annual costs count once per year to the final harvest.
    ''' </summary>
    Friend Function CalcSectionCost(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, ByVal cSet As clsDiscountAssumptions, ByVal sections As String) As Double
        Dim sum As Double = 0
        Dim codes() As String = sections.Split("|"c)
        For Each c As clsCost In Costs
            If Array.IndexOf(codes, c.cActSect.Code) >= 0 Then
                Select Case c.eCostType
                    Case eCostType.none
                    Case eCostType.Annual
                        sum += c.AmountBaseYear * CInt(cHarv(cHarv.GetUpperBound(0)).HarvYear)
                    Case Else
                        sum += c.AmountBaseYear
                End Select
            End If
        Next
        Return sum
    End Function

    ''' <summary>
    ''' Volume of one product category summed over all harvests (commercial thins and final).
    ''' </summary>
    Friend Function CalcProductResult(ByRef cHarv() As clsHarvest, ByVal categoryID As Integer) As Double
        Dim sum As Double = 0
        For Each h As clsHarvest In cHarv
            sum += h.VolumeByCategory(categoryID)
        Next
        Return sum
    End Function

End Module
