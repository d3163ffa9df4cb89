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

    ''' <summary>
    ''' The cEconData row harvested in the economics' harvest age mode: the row CalcResults found
    ''' best for NPV, SV or IRR, the MAI row, or the row chosen by hand. A best row not worked out
    ''' yet falls back to the MAI row.
    ''' </summary>
    Friend Function HarvAgeToRowID(ByVal eco As clsEconomics, ByVal rgm As clsRegime) As Integer
        If eco.HarvMode = eHarvAgeMode.Manual Then Return eco.HarvRow
        If eco.hrvAge(eco.HarvMode) = -1 Then Return GetDefaultHarvAgeID(eco, rgm)
        Return eco.hrvAge(eco.HarvMode)
    End Function

    ''' <summary>
    ''' The row where the mean annual increment (merchantable volume / age) culminates, from the base
    ''' year on and without CT removal rows. The first row when no row has volume.
    ''' </summary>
    Friend Function GetDefaultHarvAgeID(ByVal eco As clsEconomics, ByVal rgm As clsRegime) As Integer
        UpdateOAFs(eco, rgm)
        Dim row As Integer = 0
        Dim maxMAI As Double = 0
        For i As Integer = 0 To rgm.cEconData.GetUpperBound(0)
            With rgm.cEconData(i)
                If .eCT <> eCTType.CT AndAlso .YearSinceDisturbance > 0 AndAlso .YearSinceDisturbance >= eco.cInfo.AgeAtBaseYear _
                    AndAlso .VolMerch / .YearSinceDisturbance > maxMAI Then
                    maxMAI = .VolMerch / .YearSinceDisturbance
                    row = i
                End If
            End With
        Next
        Return row
    End Function

    Friend Function HarvAgeStrToMode(ByVal key As String) As eHarvAgeMode
        For i As Integer = 0 To sHarvAgeCode.GetUpperBound(0)
            If key = sHarvAgeCode(i) Then Return CType(i, eHarvAgeMode)
        Next
        Return eHarvAgeMode.Manual
    End Function

    ''' <summary>
    ''' The last cEconData row at or below the age, CT removal rows left out; the first row when every
    ''' row is older.
    ''' </summary>
    Friend Function CalcRowID(ByVal rgm As clsRegime, ByVal age As Integer) As Integer
        Dim row As Integer = 0
        For i As Integer = 0 To rgm.cEconData.GetUpperBound(0)
            If rgm.cEconData(i).eCT <> eCTType.CT AndAlso rgm.cEconData(i).YearSinceDisturbance <= age Then row = i
        Next
        Return row
    End Function

End Module
