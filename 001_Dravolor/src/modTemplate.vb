Option Compare Text
Option Strict Off
Option Explicit On

Module modTemplate

    ''' <summary>
    ''' Per pixel row of the Costs panel: +n is the body of activity n-1, -n its header, 0 blank.
    ''' </summary>
    Friend YIndex() As Integer = {}

    Friend Sub IndexY(ByVal y As Integer, ByVal tag As Integer)
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
    End Sub

    Friend Sub DrawUserVar(ByVal eco As clsEconomics, ByVal rgm As clsRegime, ByVal GlobalVarID As Integer)
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
    End Sub

    Friend Sub RightClickMenu(ByVal pnl As Panel, ByVal x As Integer, ByVal y As Integer)
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
    End Sub

    Friend Function GetRateText(ByVal FormID As Integer, ByVal SectID As Integer) As String
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
        Return ""
    End Function

    Friend Function GetValueInfo(ByVal eco As clsEconomics, ByVal rgm As clsRegime, ByVal Name As String) As String
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
        Return ""
    End Function

    Friend Function GetValueECO(ByVal eco As clsEconomics, ByVal rgm As clsRegime, ByVal Name As String) As String
        ' declared for the build; written by the issue on regimes, projects and the Costs sheet
        Return ""
    End Function

End Module
