Option Compare Text
Option Strict Off
Option Explicit On

Module modReport

    ''' <summary>
    ''' The page the shared report buffers (repRows) were last built for.
    ''' </summary>
    Friend repType As ePage = ePage.none

    'Compare page
    Friend compareRows() As clsRow = {}
    Friend compareCells(,) As String = {}
    Friend SelCompareID As Integer = -1
    Friend lightorange As Color = Color.FromArgb(255, 224, 192)
    Friend CompareHeaderTop As Integer
    Friend CompareHeaderHeight As Integer
    Friend CompareExistingTop As Integer
    Friend CompareNonSenseTop As Integer
    Friend CompareBaseRowTop As Integer

    Friend Sub ReportToPic(ByRef b As Bitmap, ByRef g As Graphics, ByVal pic As PictureBox, ByVal back As Color, ByVal page As ePage, ByVal hl As clsHighlight)
        ' declared for the build; written by the issue on economics, results and reports
    End Sub

    Friend Function ReportToText(ByVal csv As Boolean) As String
        ' declared for the build; written by the issue on economics, results and reports
        Return ""
    End Function

    Friend Sub DataToReport(ByVal cols() As clsCol, ByVal dat(,) As Double, ByVal rows(,) As String, ByVal title As String, ByVal notes() As String, ByVal footers() As String, ByVal highlightRow As Integer)
        ' declared for the build; written by the issue on economics, results and reports
    End Sub

    Friend Sub HighlightReport(ByVal hl As clsHighlight, ByVal b As Bitmap, ByVal mode As eHighLight)
        ' declared for the build; written by the issue on economics, results and reports
    End Sub

    Friend Sub setupColHeaders3(ByVal x As Object)
        ' declared for the build; written by the issue on economics, results and reports
    End Sub

    Friend Function DrawProducts(ByRef Eco As clsEconomics, ByRef Rgm As clsRegime, ByRef cCost() As clsCost, ByRef cHarv() As clsHarvest, ByRef cSet As clsDiscountAssumptions, ByVal rw As Integer, ByVal screen As Boolean) As Integer
        ' declared for the build; written by the issue on economics, results and reports
        Return rw
    End Function

    Friend Sub compareSetupRows()
        ' declared for the build; written by the issue on the Compare page
    End Sub

    Friend Sub calcCompare()
        ' declared for the build; written by the issue on the Compare page
    End Sub

    Friend Sub CompareToReport(ByRef rows() As clsRow, ByRef cells(,) As String, ByVal comp() As clsCompare)
        ' declared for the build; written by the issue on the Compare page
    End Sub

End Module
