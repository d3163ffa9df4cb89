Option Compare Text
Option Strict Off
Option Explicit On

Module modMath

    Friend Function DiscountRate(ByVal amount As Double, ByVal year As Double, ByVal cSet As clsDiscountAssumptions, ByVal AgeAtBaseYear As Integer) As Double
        ' declared for the build; written by the issue on economics, results and reports
        Return 0
    End Function

    Friend Function CalcNPV(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, ByVal cSet As clsDiscountAssumptions, ByVal rate As Double) As Double
        ' declared for the build; written by the issue on economics, results and reports
        Return 0
    End Function

    Friend Function CalcBenefits(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, ByVal cSet As clsDiscountAssumptions) As Double
        ' declared for the build; written by the issue on economics, results and reports
        Return 0
    End Function

    Friend Function CalcCostsIR(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, ByVal cSet As clsDiscountAssumptions) As Double
        ' declared for the build; written by the issue on economics, results and reports
        Return 0
    End Function

    Friend Function CalcSectionCost(ByRef cHarv() As clsHarvest, ByRef Costs() As clsCost, ByVal cSet As clsDiscountAssumptions, ByVal sections As String) As Double
        ' declared for the build; written by the issue on economics, results and reports
        Return 0
    End Function

    Friend Function CalcProductResult(ByRef cHarv() As clsHarvest, ByVal categoryID As Integer) As Double
        ' declared for the build; written by the issue on economics, results and reports
        Return 0
    End Function

End Module
