Option Compare Text
Option Strict Off
Option Explicit On

Module modItteration

    ''' <summary>
    ''' Harvest age choices, indexed by eHarvAgeMode. The last one (Manual) is not listed; a list
    ''' key that is not one of the codes is a row number.
    ''' </summary>
    Friend sHarvAgeDesc() As String = {"Culmination of MAI", "Maximum NPV", "Maximum SV", "Maximum IRR", "Manual"}
    Friend sHarvAgeCode() As String = {"MAI", "NPV", "SV", "IRR", "MAN"}

    Friend Function HarvAgeToRowID(ByVal eco As clsEconomics, ByVal rgm As clsRegime) As Integer
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
        Return 0
    End Function

    Friend Function GetDefaultHarvAgeID(ByVal eco As clsEconomics, ByVal rgm As clsRegime) As Integer
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
        Return 0
    End Function

    Friend Function HarvAgeStrToMode(ByVal key As String) As eHarvAgeMode
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
        Return eHarvAgeMode.Manual
    End Function

    Friend Function CalcRowID(ByVal rgm As clsRegime, ByVal age As Integer) As Integer
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
        Return 0
    End Function

End Module
