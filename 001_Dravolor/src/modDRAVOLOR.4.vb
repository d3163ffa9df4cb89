' Computes per-age economic results and a discount-rate, cost and benefit sensitivity table for a
' regime, then writes them with the regime's growth data to a tab-delimited file for Plotsy.
' CalcResults and CalcSensitivity each walk cEconData twice. The first pass counts eligible rows
' (age at or above eco.cInfo.AgeAtBaseYear and not a commercial-thin row) to size the module
' arrays; the second pass fills them. Because every loop uses the same filter, row index rc
' matches across datResults, datProducts and the three sensitivity arrays. ToPlotsy reruns
' whichever calculation the current page has not produced, then joins the arrays row by row.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.Text
Imports System.IO
Partial Module modDRAVOLOR

#Region "Global Variables and Set Objects"
  
    ''' <summary>
    ''' Written as the "Name" entry of the Plotsy view section and used in the .tcl file name
    ''' suffix.
    ''' </summary>
    Friend AppNameFile As String = "Dravolor"
    Friend Const DravolorCurUserKey As String = "Software\VeldeDex\Dravolor"
    Friend bBatchMode As Boolean = False
    Friend bQuietBatchMode As Boolean = False

#End Region

#Region "Sensitivity"

#Region "Variables"
    ''' <summary>
    ''' Sensitivity tables, each laid out as (column, row). Column 0 holds the age, column 1 the
    ''' height, and columns 2 to 12 hold the eleven scenarios k = 0 to 10 from CalcSensitivity.
    ''' </summary>
    Private datSensitivityNPV(,) As Double
    Private datSensitivitySV(,) As Double
    Private datSensitivityIRR(,) As Double
    Private rowSensitivity(,) As String
    ''' <summary>
    ''' Starts empty, so CalcSensitivity can tell the headers have not been built yet and creates
    ''' them once.
    ''' </summary>
    Private colSensitivity() As clsCol = {}
    ''' <summary>
    ''' Laid out as (column, row) and filled by CalcResults. ToPlotsy reads it by the same row index
    ''' rc as the sensitivity arrays, so both must be filled for the same filtered set of rows.
    ''' </summary>
    Friend datResults(,) As Double
    Private rowResults(,) As String
    Friend colResults() As clsCol
    ''' <summary>
    ''' Per-row product values. There is one column per product category, followed by the totals,
    ''' averages and per-unit costs that CalcResults appends after them.
    ''' </summary>
    Friend colProducts() As clsCol
    Friend datProducts(,) As Double
    ''' <summary>
    ''' Selects which of the three sensitivity tables ShowSensitivity passes to DataToReport.
    ''' </summary>
    Friend curSensitivitymode As eSensitivityMode
    ''' <summary>
    ''' Indexed directly by an eSensitivityMode value in ShowSensitivity, so the order of this list
    ''' must match the numeric values of that enum.
    ''' </summary>
    Friend sSensitivityMode() As String = {"Site Value (SV)", "Net Present Value (NPV)", "Internal Rate of Return (IRR)"}
#End Region

#End Region

#Region "Results"
   
#End Region
    ''' <summary>
    ''' File extensions indexed by file type. ToPlotsy uses entry 1 (".rgm") to strip the extension
    ''' from the regime file name when it builds the Plotsy title.
    ''' </summary>
    Friend ExtFileName() As String = {"", ".rgm", ".eco", ".txt", ".txt", ".txt", ".dis", ".dvp", ".set"}

#Region "Plotsy"
    ''' <summary>
    ''' Makes sure the column-definition file "&lt;AppType&gt;-Dravolor.tcl" exists in the given
    ''' folder. It returns the base name without the extension, which ToPlotsy writes under
    ''' *AppType. An existing file is reused as it is unless DravolorColCount is zero.
    ''' </summary>
    Private Function WriteTCL(ByVal ApIn As modTCL.typAppInfo, ByVal path As String) As String
        Dim natPathFile As String
        Dim filename As String

        ' The name depends only on AppType, so every regime of the same application type shares
        ' one definition file.
        filename = ApIn.AppType & "-Dravolor"
        natPathFile = path & filename & ".tcl"

        'If colcount is zero then make sure the file doesn't exist so that it is recreated
        If (DravolorColCount = 0) AndAlso (IO.File.Exists(natPathFile)) Then
            ' Deleting the file here makes the block below rebuild it on this same call.
            IO.File.Delete(natPathFile) 'Delete file
        End If

        'If file does not exist create new file
        If IO.File.Exists(natPathFile) = False Then
            ' The WriteTCL overload that takes the builder writes the column definitions; this
            ' method only handles the file name, its existence check and the save.
            Dim sb As New System.Text.StringBuilder

            'Add columns to sb
            WriteTCL(sb, ApIn, True)
            ' WriteAllText replaces any file already at this path with the new content.
            IO.File.WriteAllText(natPathFile, sb.ToString)
        End If

        Return filename
    End Function

    ''' <summary>
    ''' Writes the regime's yearly data, results, product values and sensitivity tables as one
    ''' tab-delimited .tdt file, then brings up Plotsy. The file starts with *AppType and *View
    ''' header sections, followed by one *Data line per eligible age.
    ''' </summary>
    Friend Sub ToPlotsy(ByVal PageType As ePage, _
                        ByRef rgm As clsRegime, _
                        ByRef eco As clsEconomics, _
                        ByRef cSet As clsDiscountAssumptions)

        With rgm
            Dim colcount As Integer
            ' Counts the tab-separated fields in the first raw data line. It stays zero when .Data
            ' is empty.
            If .Data.GetUpperBound(0) > -1 Then colcount = ((.Data(0).Split(vbTab.ToCharArray)).GetUpperBound(0) + 1)
            ' When the Results page is the one calling, datResults and datProducts were already
            ' filled by that page, so they are not recalculated. CreateReport = False fills the
            ' arrays without producing a report.
            If PageType <> ePage.Results Then CalcResults(eco, rgm, cSet, False)

            ' In the same way, the sensitivity arrays are recomputed only when the call does not
            ' come from the Sensitivity page.
            If PageType <> ePage.Sensitivity Then CalcSensitivity(eco, rgm, cSet)


            ' Only the extension is fixed here; the base name comes from the title chosen below.
            Dim strImportFile As String = ".tdt" 'Import file is a tab delimited file with the same name as the excel file
            ' Takes the current regime's file name, for example "stand.rgm", and drops ".rgm" to
            ' get "stand".
            Dim strTitle As String = cRGM(curRgmID).filename.Replace(ExtFileName(1), "") 'Plotsy file name (no extension)
            Dim strTitleTest As String = strTitle
            Dim intTitleCount As Integer = 0

            ' Finds a file name not yet used in the temp folder. If "stand.tdt" exists it tries
            ' "stand(1)", then "stand(2)", and so on, so earlier exports are never overwritten.
            Do Until IO.File.Exists(pathPlotsyTemp & strTitleTest & strImportFile) = False
                intTitleCount += 1
                strTitleTest = strTitle & "(" & intTitleCount.ToString("0") & ")"
            Loop

            Dim permSub As New StringBuilder


            ' The return value of WriteTCL ties this data file to its column-definition file.
            permSub.AppendLine("*AppType")
            permSub.AppendLine(WriteTCL(.AppInfo, pathPlotsyTemp))
            permSub.AppendLine("")
            permSub.AppendLine("*View")
            permSub.AppendLine("Name" & vbTab & AppNameFile)
            permSub.AppendLine("Title" & vbTab & strTitleTest)
            ' Lists the plotted column indexes separated by commas. For example, a
            ' DravolorColCount of 4 gives "1,2,3".
            permSub.Append("Columns" & vbTab)
            ' Column 0 is the X axis, so the plotted list starts at 1. If DravolorColCount is 1 or
            ' less, the list is empty.
            For cols As Integer = 1 To DravolorColCount - 1
                ' Prints a comma before every entry except the first, so the list has no leading
                ' separator.
                If cols <> 1 Then permSub.Append(",")
                permSub.Append(cols.ToString("0"))
            Next
            permSub.AppendLine()
            ' Column 0, the age since disturbance, is the X axis.
            permSub.AppendLine("XAxisColID" & vbTab & "0")
            permSub.AppendLine()

            permSub.AppendLine("*Data")
            ' Counts only the rows written. This keeps the index aligned with the rc used by
            ' CalcResults and CalcSensitivity, which apply the same age and commercial-thin
            ' filter.
            Dim rc As Integer = -1
            ' Loops over every growth record but writes only those that pass the same filter used
            ' when the result arrays were sized.
            For idx As Integer = 0 To .cEconData.GetUpperBound(0)
                If .cEconData(idx).YearSinceDisturbance >= eco.cInfo.AgeAtBaseYear AndAlso _
                        .cEconData(idx).eCT <> eCTType.CT Then

                    rc += 1
                    ' First field: the age since disturbance.
                    permSub.Append(.cEconData(idx).YearSinceDisturbance.ToString)
                    permSub.Append(vbTab)

                    ' Turns the age into a calendar year counted from the current year. For
                    ' example, age 60 with a base age of 45 gives the current year plus 15.
                    permSub.Append((Now.Year + .cEconData(idx).YearSinceDisturbance - eco.cInfo.AgeAtBaseYear).ToString)
                    permSub.Append(vbTab)

                    ' The growth fields below are written straight from the econ record, in a
                    ' fixed order that the column definitions must follow.
                    permSub.Append(.cEconData(idx).Height.ToString)
                    permSub.Append(vbTab)

                    permSub.Append(.cEconData(idx).VolGross.ToString)
                    permSub.Append(vbTab)

                    permSub.Append(.cEconData(idx).VolMerch.ToString)
                    permSub.Append(vbTab)

                    permSub.Append(.cEconData(idx).VptGross.ToString)
                    permSub.Append(vbTab)

                    permSub.Append(.cEconData(idx).VptMerch.ToString)
                    permSub.Append(vbTab)

                    permSub.Append(.cEconData(idx).StemsGross.ToString)
                    permSub.Append(vbTab)

                    permSub.Append(.cEconData(idx).StemsMerch.ToString)
                    permSub.Append(vbTab)

                    ' LRF is the last growth field and has no trailing tab, because each block
                    ' after it starts with its own tab.
                    permSub.Append(.cEconData(idx).LRF.ToString)

                    'Results
                    For c As Integer = 2 To datResults.GetUpperBound(0)
                        ' Starts at column 2 because age and height are already in the row.
                        permSub.Append(vbTab)
                        ' A result with no value (NaN, for example an IRR that did not converge)
                        ' is written as negative infinity.
                        If Double.IsNaN(datResults(c, rc)) Then
                            permSub.Append(Double.NegativeInfinity.ToString)
                        Else
                            permSub.Append(datResults(c, rc).ToString)
                        End If
                    Next

                    'Products
                    For c As Integer = 0 To datProducts.GetUpperBound(0)
                        ' Every product column is written, including the totals and averages after
                        ' the category columns.
                        permSub.Append(vbTab)
                        If Double.IsNaN(datProducts(c, rc)) Then
                            permSub.Append(Double.NegativeInfinity.ToString)
                        Else
                            permSub.Append(datProducts(c, rc).ToString)
                        End If
                    Next

                    'Sensitivity
                    For c As Integer = 2 To datSensitivitySV.GetUpperBound(0)
                        ' The sensitivity blocks skip columns 0 and 1 (age and height) and write
                        ' the eleven scenario values. They come in SV, then NPV, then IRR order.
                        permSub.Append(vbTab)
                        If Double.IsNaN(datSensitivitySV(c, rc)) Then
                            permSub.Append(Double.NegativeInfinity.ToString)
                        Else
                            permSub.Append(datSensitivitySV(c, rc).ToString)
                        End If
                    Next

                    'Sensitivity
                    For c As Integer = 2 To datSensitivityNPV.GetUpperBound(0)
                        permSub.Append(vbTab)
                        If Double.IsNaN(datSensitivityNPV(c, rc)) Then
                            permSub.Append(Double.NegativeInfinity.ToString)
                        Else
                            permSub.Append(datSensitivityNPV(c, rc).ToString)
                        End If
                    Next

                    'Sensitivity
                    For c As Integer = 2 To datSensitivityIRR.GetUpperBound(0)
                        permSub.Append(vbTab)
                        If Double.IsNaN(datSensitivityIRR(c, rc)) Then
                            permSub.Append(Double.NegativeInfinity.ToString)
                        Else
                            permSub.Append(datSensitivityIRR(c, rc).ToString)
                        End If
                    Next

                    ' Appends the raw imported line, which is indexed by the econ record index idx
                    ' and not by rc, but only when such a line exists for that record.
                    If .Data.GetUpperBound(0) > -1 And .Data.GetUpperBound(0) >= idx Then
                        permSub.Append(vbTab)
                        permSub.Append(.Data(idx))
                    End If
                    permSub.AppendLine()
                End If
            Next
            ' The file name is the unique title found above plus ".tdt".
            IO.File.WriteAllText(pathPlotsyTemp & strTitleTest & strImportFile, permSub.ToString)
        End With

        ' Passes two window or process names and the executable path under pathRoot to
        ' RestoreWindow.
        RestoreWindow(New String(1) {"plotsy", "plotsy2"}, pathRoot & "Plotsy2\Plotsy.exe")
    End Sub

    ''' <summary>
    ''' Returns the full path of the first existing copy of the named file from four places: a
    ''' Plotsy folder next to the application folder, the application folder itself, a folder under
    ''' Program Files, and a folder built from the Temp path. It returns "" if none exists.
    ''' </summary>
    Private Function FindPlotsy(ByVal filename As String) As String
        Dim pathfile As String = ""

        pathfile = My.Application.Info.DirectoryPath
        ' Cuts the application path back to its parent folder and then adds the Plotsy subfolder.
        pathfile = pathfile.Substring(0, (pathfile.LastIndexOf("\"c))) & "\Plotsy\" & filename
        If File.Exists(pathfile) = True Then Return pathfile


        pathfile = My.Application.Info.DirectoryPath & "\" & filename
        If File.Exists(pathfile) = True Then Return pathfile


        pathfile = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\TIPSY43\Plotsy\" & filename
        If File.Exists(pathfile) = True Then Return pathfile


        ' Keeps only the first three segments of the Temp path. For example,
        ' "C:\Users\x\AppData\Local\Temp" gives "C:\Users\x".
        Dim Temp() As String = My.Computer.FileSystem.SpecialDirectories.Temp.Split("\"c)
        pathfile = Temp(0) & "\" & Temp(1) & "\" & Temp(2) & "\TIPSY43\Plotsy\" & filename
        If File.Exists(pathfile) = True Then Return pathfile


        ' An empty string tells the caller that no copy was found.
        Return ""
    End Function

#End Region


#Region "Results"
    ''' <summary>
    ''' Fills datResults, rowResults, colResults, colProducts and datProducts with one row for each
    ''' eligible age, treating that age as the final-harvest age. It also records in eco.hrvAge(1 to
    ''' 3) the econ index of the row with the best NPV, SV and IRR, and can send the table to a
    ''' report.
    ''' </summary>
    Friend Sub CalcResults(ByRef eco As clsEconomics, ByRef rgm As clsRegime, ByVal cSet As clsDiscountAssumptions, ByVal CreateReport As Boolean)
        ' Runs before any harvests or costs are built for this pass.
        UpdateOAFs(eco, rgm)

        ' Starting values far below any expected result, so the first real row always becomes the
        ' maximum. Because the comparisons use "<", ties keep the earlier row.
        Dim maxIRR As Double = -100000000.0
        Dim maxNPV As Double = -100000000.0
        Dim maxSV As Double = -100000000.0

        ' Set to True below as soon as a post-commercial-thin row is met.
        rgm.bPostCT = False

        'Initialize harvest ages
        For i As Integer = 1 To 3
            ' Zero stays in place for any measure that never sets a maximum, for example an IRR
            ' that never converges.
            eco.hrvAge(i) = 0
        Next


        ' Called before the cost setup done for each row below.
        Call setupActTemp(eco, rgm)
        With rgm
            Dim rc, ub As Integer

            'Need to record current settings of frmEconomics
            Dim SavedHarvMode As eHarvAgeMode = eco.HarvMode
            ' The per-row loop overwrites eco.HarvRow, so the user's harvest settings are saved
            ' here and restored once every row is done.
            Dim SavedHarvRow As Integer = eco.HarvRow
            Dim SavedHarvAge As Double = eco.HarvAge

            ' Clears the arrays so a table from an earlier regime cannot leave extra columns or
            ' rows behind.
            ReDim datResults(-1, -1)
            ReDim colResults(-1)
            ReDim rowResults(0, -1)
            ReDim colProducts(-1)

            'Build colResults
            For idx As Integer = 0 To headers1.GetUpperBound(1)
                ' Columns are added in this order: headers1, then one column per activity section,
                ' then headers2. The datResults indexes below (0 to 8, then 9 onward for sections,
                ' then 10+n to 15+n) assume exactly this order.
                ReDim Preserve colResults(colResults.GetUpperBound(0) + 1)
                ' Each header entry supplies a name, a unit and a format string. The last argument
                ' is 1000 for every column.
                colResults(colResults.GetUpperBound(0)) = New clsCol(headers1(0, idx), headers1(1, idx), headers1(2, idx), 1000)
            Next

            ' Adds one cost column for each activity section, in the same order that
            ' SummarizeCosts uses to fill theSum.
            For idx As Integer = 0 To cActSection.GetUpperBound(0)
                ReDim Preserve colResults(colResults.GetUpperBound(0) + 1)
                ' Sections coded "CT" and "HAR" get fixed titles; all other sections use their own
                ' title.
                Select Case cActSection(idx).Code
                    Case "CT"
                        colResults(colResults.GetUpperBound(0)) = New clsCol("Commercial Thin Harvest Costs", "($/ha)", "#,0", 1000)
                    Case "HAR"
                        colResults(colResults.GetUpperBound(0)) = New clsCol("Final Harvest Costs", "($/ha)", "#,0", 1000)
                    Case Else
                        colResults(colResults.GetUpperBound(0)) = New clsCol(cActSection(idx).Title, "($/ha)", "#,0", 1000)
                End Select
            Next

            ' Headers2 labels the summary columns (benefits, costs, NPV, SV, IRR and the ratio)
            ' that follow the section costs.
            For idx As Integer = 0 To headers2.GetUpperBound(1)
                ReDim Preserve colResults(colResults.GetUpperBound(0) + 1)
                colResults(colResults.GetUpperBound(0)) = New clsCol(headers2(0, idx), headers2(1, idx), headers2(2, idx), 1000)
            Next

            ' Product headers are kept in a separate list because their values go to datProducts,
            ' not datResults.
            For idx As Integer = 0 To headersProducts.GetUpperBound(1)
                ReDim Preserve colProducts(colProducts.GetUpperBound(0) + 1)
                colProducts(colProducts.GetUpperBound(0)) = New clsCol(headersProducts(0, idx), headersProducts(1, idx), headersProducts(2, idx), 1000)
            Next

            ' First pass: counts the eligible rows so the arrays can be sized. With ages 10, 20
            ' and 30 and a base age of 15, rc ends at 1, which gives two rows.
            rc = -1
            For idx As Integer = 0 To .cEconData.GetUpperBound(0)
                ' This filter must match the one in the fill loop below and the ones in
                ' CalcSensitivity and ToPlotsy, or the row indexes will not line up.
                If .cEconData(idx).YearSinceDisturbance >= eco.cInfo.AgeAtBaseYear AndAlso .cEconData(idx).eCT <> eCTType.CT Then
                    rc += 1
                End If
            Next

            ' If no row qualifies, rc stays -1 and the arrays have no rows.
            ReDim datResults(colResults.GetUpperBound(0), rc)
            ReDim rowResults(0, rc)
            ' Has one more column than colProducts has headers.
            ReDim datProducts(colProducts.GetUpperBound(0) + 1, rc)

            ' Holds the previous row's merchantable volume and age, used for the periodic
            ' increment in column 8.
            Dim prevVMerch As Double = 0
            Dim prevVMerchAge As Double = 0
            ' Keeps commercial-thin harvests from earlier rows across loop passes. The
            ' final-harvest entry is added for each row and removed again at the end of that row.
            Dim hrv() As clsHarvest = {}
            Dim hrvCosts() As clsCost = {}
            ' Second pass: fills the rows in the same filtered order as the count above.
            rc = -1
            For idx As Integer = 0 To .cEconData.GetUpperBound(0)
                If .cEconData(idx).YearSinceDisturbance >= eco.cInfo.AgeAtBaseYear AndAlso .cEconData(idx).eCT <> eCTType.CT Then

                    rc += 1
                    ' The age since disturbance of this record is the candidate final-harvest age
                    ' for the row.
                    Dim currAge As Double = .cEconData(idx).YearSinceDisturbance
                    'Row name in results
                    eco.HarvRow = idx
                    ' Whole-number label by default. Thinning rows are shown to one decimal and
                    ' tagged "(=PCT)" or "(=CT)".
                    rowResults(0, rc) = currAge.ToString("0")

                    ' Picks the row label according to the record's thinning type.
                    Select Case .cEconData(idx).eCT
                        Case eCTType.PostPCT
                            rowResults(0, rc) = currAge.ToString("0.0") & " (=PCT)"

                        Case eCTType.PrePCT
                            rowResults(0, rc) = currAge.ToString("0.0")

                        Case eCTType.PostCT
                            'a) Remember to express Commercial CT separately).
                            rgm.bPostCT = True
                            ' Tags the age of a commercial-thin row so it can be picked out in the
                            ' report.
                            rowResults(0, rc) = currAge.ToString("0.0") & " (=CT)"

                        Case eCTType.PreCT
                            rowResults(0, rc) = currAge.ToString("0.0")
                    End Select

                    ' Column 0 holds the numeric age; the text label is kept separately in
                    ' rowResults.
                    datResults(0, rc) = currAge

                    'Preview harvest for Post CT to get accurate BV benefit value total
                    If .cEconData(idx).eCT = eCTType.PostCT Then
                        ' A commercial-thin harvest stays in hrv for every later row, so later
                        ' final-harvest ages include the thinning benefit and the thinned volume.
                        AddHarvest(hrv, eco, rgm, idx, cSet, .cEconData(idx).CTid)
                    End If

                    'Preview the final harvest
                    Dim HrvProceeds As Double = 0
                    ' Adds up the base-year benefit and the merchantable volume removed by every
                    ' harvest in hrv. The final harvest has not been added yet, so only thinnings
                    ' are counted.
                    Dim CThinVolExtracted As Double = 0
                    ' When no thinning has happened, hrv is empty and both totals stay at zero.
                    For cnt As Integer = 0 To hrv.GetUpperBound(0)
                        HrvProceeds += hrv(cnt).BenefitBaseYear
                        CThinVolExtracted += hrv(cnt).MerchVolRemoved
                    Next

                    ' Columns 1 to 3 hold height, standing merchantable volume and thinning
                    ' proceeds.
                    datResults(1, rc) = .cEconData(idx).Height
                    datResults(2, rc) = .cEconData(idx).VolMerch
                    datResults(3, rc) = HrvProceeds

                    'We toss out the last harvest of the previous pass before we retrieve the costs
                    AddHarvest(hrv, eco, rgm, idx, cSet, -1)

                    'Set up costs for FRM and IRMs
                    hrvCosts = {}
                    ' Costs are rebuilt from scratch for each row because they depend on which
                    ' harvests are in hrv.
                    SetupCost(hrvCosts, hrv, eco, rgm, cSet)

                    'Sum the costs by Act Section for the current time slice
                    Dim theSum() As Double = New Double(cActSection.GetUpperBound(0)) {}
                    ' Adds up the costs per activity section for this age. The index into theSum
                    ' follows the order of cActSection.
                    SummarizeCosts(theSum, hrvCosts, CInt(currAge)) 'Aug 12, 2009

                    ' The last entry in hrv is the final harvest added just above.
                    datResults(4, rc) = hrv(hrv.GetUpperBound(0)).BenefitBaseYear
                    ' Total merchantable yield counts the standing volume plus any volume already
                    ' removed by thinning.
                    datResults(5, rc) = .cEconData(idx).VolMerch + CThinVolExtracted
                    datResults(6, rc) = CThinVolExtracted
                    ' Mean annual increment. For example, 400 plus 50 thinned at age 90 gives 5
                    ' per year.
                    datResults(7, rc) = (.cEconData(idx).VolMerch + CThinVolExtracted) / .cEconData(idx).YearSinceDisturbance

                    Dim IncrAnn As Double = 1 'IncrAnn is number of years since last Check Pass
                    ' Years since the previous eligible row. For the first row it is the full age,
                    ' because the previous age starts at 0.
                    IncrAnn = .cEconData(idx).YearSinceDisturbance - prevVMerchAge

                    Dim VMerch As Double = .cEconData(idx).VolMerch

                    'calculate mean annual increment for merchantable volume (for the stand)
                    If prevVMerch = 0 Then
                        ' The first row has no earlier volume to compare with, so it has no
                        ' increment.
                        datResults(8, rc) = Double.NaN
                    Else
                        If VMerch < prevVMerch Then
                            ' A drop in standing volume, for example after a thinning, is left as
                            ' NaN instead of showing a negative increment.
                            datResults(8, rc) = Double.NaN
                        Else
                            ' For example, 100 at age 40 rising to 150 at age 50 gives
                            ' (150-100)/10 = 5.
                            datResults(8, rc) = (VMerch - prevVMerch) / IncrAnn
                        End If
                    End If

                    ' Both values are updated on every eligible row, including rows where the
                    ' increment was NaN.
                    prevVMerch = VMerch
                    prevVMerchAge = .cEconData(idx).YearSinceDisturbance

                    'set the act section sums in the data grid
                    For cnt As Integer = 0 To theSum.GetUpperBound(0)
                        ' Section costs start at column 9. With three sections (n = 2) they fill
                        ' columns 9 to 11, and the summary columns then run from 12 to 17.
                        datResults(9 + cnt, rc) = theSum(cnt)
                    Next cnt

                    ' Benefits go in column 10+n. Costs go in column 11+n and are stored negated.
                    datResults(10 + theSum.GetUpperBound(0), rc) = CalcBenefits(hrv, hrvCosts, cSet)
                    datResults(11 + theSum.GetUpperBound(0), rc) = -CalcCostsIR(hrv, hrvCosts, cSet)
                    ' An argument of -1 appears here where CalcSensitivity passes an explicit
                    ' rate.
                    datResults(12 + theSum.GetUpperBound(0), rc) = CalcNPV(hrv, hrvCosts, cSet, -1)
                    ' Records the econ index idx of the best row, not its age, so eco.hrvAge
                    ' refers to cEconData entries.
                    If maxNPV < datResults(12 + theSum.GetUpperBound(0), rc) Then
                        maxNPV = datResults(12 + theSum.GetUpperBound(0), rc)
                        eco.hrvAge(1) = idx
                    End If

                    ' Same idea as NPV, but tracking the maximum SV in eco.hrvAge(2).
                    datResults(13 + theSum.GetUpperBound(0), rc) = CalcSV(hrv, hrvCosts, cSet, -1)
                    If maxSV < datResults(13 + theSum.GetUpperBound(0), rc) Then
                        maxSV = datResults(13 + theSum.GetUpperBound(0), rc)
                        eco.hrvAge(2) = idx
                    End If

                    ' IRR is computed only when CheckIRR returns an empty string; otherwise the
                    ' cell is NaN and is reported as not converging.
                    If CheckIRR(hrv, hrvCosts, cSet) = "" Then
                        CalcSV(hrv, hrvCosts, cSet, -1) 'calculate Net Worth value
                        ' The call to CalcSV just before this is made only for its side effect on
                        ' the harvest and cost data. CalcIRRvb returns a fraction, which is
                        ' multiplied by 100 for the column.
                        Dim res As Double = CalcIRRvb(hrv, hrvCosts, cSet, 0)
                        datResults(14 + theSum.GetUpperBound(0), rc) = res * 100
                        If maxIRR < datResults(14 + theSum.GetUpperBound(0), rc) Then
                            maxIRR = datResults(14 + theSum.GetUpperBound(0), rc)
                            eco.hrvAge(3) = idx
                        End If
                    Else
                        ' A NaN IRR never becomes the maximum, because a comparison with NaN is
                        ' False.
                        datResults(14 + theSum.GetUpperBound(0), rc) = Double.NaN
                    End If

                    'This last column is the One-Pass/Two-Pass Comparison 
                    datResults(15 + theSum.GetUpperBound(0), rc) = datResults(10 + theSum.GetUpperBound(0), rc) / datResults(11 + theSum.GetUpperBound(0), rc)


                    'PRODUCTS
                    Dim mbfIdx As Integer = -1
                    ' One column for each product category, filled from the harvests in hrv for
                    ' this age.
                    For prodIdx As Integer = 0 To cProductCategory.GetUpperBound(0)
                        datProducts(prodIdx, rc) = CalcProductResult(hrv, prodIdx)

                        ' If more than one category is marked as MBF, the last one is used.
                        If cProductCategory(prodIdx).isMBF Then mbfIdx = prodIdx
                    Next
                    Dim totalMBF As Double = 0
                    ' With no MBF category, totalMBF stays 0, and the average value and the
                    ' per-MBF cost below become 0.
                    If mbfIdx <> -1 Then totalMBF = CalcProductResult(hrv, mbfIdx)

                    'Total Final Harvest Proceeds
                    datProducts(1 + cProductCategory.GetUpperBound(0), rc) = HrvProceeds + hrv(hrv.GetUpperBound(0)).BenefitBaseYear

                    'Total Volume
                    Dim totAve As Double = 0 'Total Average Value

                    ' Uses the standing volume at eco.HarvRow (this row) plus the volume already
                    ' thinned, and skips the division when the total is not positive.
                    If .cEconData(eco.HarvRow).VolMerch + CThinVolExtracted > 0 Then
                        ' MBF is scaled by 1000 and divided by the volume. For example, 20 MBF
                        ' over 400 gives 50.
                        totAve = (totalMBF * 1000 / (.cEconData(eco.HarvRow).VolMerch + CThinVolExtracted))
                    End If
                    ' Stays 0 when the total volume is not positive.
                    datProducts(2 + cProductCategory.GetUpperBound(0), rc) = totAve

                    'Average Full Costs
                    'get full costs (final harvest + development + commercial thin)
                    If .cEconData(eco.HarvRow).VolMerch + CThinVolExtracted > 0 Then
                        ' Adds up the costs of the final harvest, development and commercial-thin
                        ' sections, then divides by the total volume. When the volume is 0 the
                        ' cell keeps its default value.
                        datProducts(3 + cProductCategory.GetUpperBound(0), rc) = CalcSectionCost(hrv, hrvCosts, cSet, "HAR|DEV|CT") / (.cEconData(eco.HarvRow).VolMerch + CThinVolExtracted)
                    End If
                    'Full Cost Per MBF
                    If totalMBF = 0 Then
                        ' A per-MBF cost cannot be calculated without MBF, so it is set to 0.
                        datProducts(4 + cProductCategory.GetUpperBound(0), rc) = 0
                    Else
                        ' Only the "MAN" section cost is spread over the MBF total.
                        datProducts(4 + cProductCategory.GetUpperBound(0), rc) = CalcSectionCost(hrv, hrvCosts, cSet, "MAN") / totalMBF
                    End If
                    '--------------------

                    If hrv.GetUpperBound(0) > -1 Then ReDim Preserve hrv(hrv.GetUpperBound(0) - 1)
                End If
            Next idx

            ' Restores the harvest settings saved before the loop, so the caller sees them
            ' unchanged.
            eco.HarvMode = SavedHarvMode
            eco.HarvRow = SavedHarvRow
            eco.HarvAge = SavedHarvAge

        End With

        If CreateReport Then
            ' The report has no footers, so an empty array is passed for them.
            Dim emptyArray(-1) As String
            Dim notes(1) As String
            notes(0) = "*n/c = No Convergence"
            notes(1) = "Note: All values are in undiscounted dollars unless otherwise specified."

            ' Sends the results table to DataToReport with the title "Results".
            DataToReport(colResults, datResults, rowResults, "Results", notes, emptyArray, -1)
        End If
    End Sub
#End Region

#Region "Sensitivity"
    ''' <summary>
    ''' Renames and reformats the sensitivity columns for the requested measure, then sends the
    ''' matching table to DataToReport. Only columns 2 and up change; age and height keep their
    ''' headers.
    ''' </summary>
    Friend Sub ShowSensitivity(ByVal mode As eSensitivityMode)
        'Amend Column Header for "IRR: NPV or IRR" 
        For idx2 As Integer = 0 To headersSens.GetUpperBound(1)
            ' IRR values are percentages, so they get "(%)" and two decimals. The other modes take
            ' the unit and format from headersSens.
            If mode = eSensitivityMode.IRR Then
                ' Assumes colSensitivity was already built by CalcSensitivity.
                colSensitivity(idx2 + 2).Units = "(%)"
                colSensitivity(idx2 + 2).format = "0.00"
            Else
                colSensitivity(idx2 + 2).Units = headersSens(1, idx2)
                colSensitivity(idx2 + 2).format = headersSens(2, idx2)
            End If

            ' The header prefix, which carries an asterisk for IRR, is placed on its own line
            ' above the scenario name.
            Select Case mode
                Case eSensitivityMode.IRR
                    colSensitivity(idx2 + 2).Name = "IRR*" & vbCrLf & headersSens(0, idx2)
                Case eSensitivityMode.NPV
                    colSensitivity(idx2 + 2).Name = "NPV" & vbCrLf & headersSens(0, idx2)
                Case eSensitivityMode.SV
                    colSensitivity(idx2 + 2).Name = "SV" & vbCrLf & headersSens(0, idx2)
            End Select
        Next


        ' The footer names the measure using the sSensitivityMode entry at index mode.
        Dim footers(1) As String
        ' Uses the text for mode from sSensitivityMode.
        footers(0) = "Based On:  " & sSensitivityMode(mode)
        footers(1) = ""

        ' The IRR report gets the no-convergence note. The SV and NPV reports instead get a note
        ' that values are discounted.
        Dim notes As String() = {}
        ' Only IRR cells can fail to converge.
        If mode = eSensitivityMode.IRR Then
            ReDim notes(0)
            notes(0) = "*n/c = No Convergence."
        End If

        ' Picks the table by curSensitivitymode, while the headers above follow the mode argument.
        Select Case curSensitivitymode
            Case eSensitivityMode.SV
                ReDim Preserve notes(notes.GetUpperBound(0) + 1)
                notes(notes.GetUpperBound(0)) = "Note: All values are in discounted dollars."
                ' Each mode sends its own data array but shares the same columns and row labels.
                DataToReport(colSensitivity, datSensitivitySV, rowSensitivity, "Sensitivity Analysis", notes, footers, -1)
            Case eSensitivityMode.NPV
                ReDim Preserve notes(notes.GetUpperBound(0) + 1)
                notes(notes.GetUpperBound(0)) = "Note: All values are in discounted dollars."
                DataToReport(colSensitivity, datSensitivityNPV, rowSensitivity, "Sensitivity Analysis", notes, footers, -1)
            Case eSensitivityMode.IRR
                DataToReport(colSensitivity, datSensitivityIRR, rowSensitivity, "Sensitivity Analysis", notes, footers, -1)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' For each eligible age, sets up the harvests and costs as CalcResults does. It then computes
    ''' SV, NPV and IRR under eleven scenarios k = 0 to 10 and stores them in column k+2.
    ''' </summary>
    Friend Sub CalcSensitivity(ByRef Eco As clsEconomics, ByRef Rgm As clsRegime, ByVal cSet As clsDiscountAssumptions)
        ' The column headers are built only once. Later calls reuse them, and ShowSensitivity may
        ' have renamed them.
        If colSensitivity.GetUpperBound(0) = -1 Then 'Sep 1, 2009
            ' Makes thirteen slots: two fixed columns plus one per scenario.
            ReDim Preserve colSensitivity(12)
            ' Columns 0 and 1 take the first two headers1 entries, which are the age and height
            ' columns.
            For i As Integer = 0 To 1
                colSensitivity(i) = New clsCol(headers1(0, i), headers1(1, i), headers1(2, i), 1000)
            Next
            ' Scenario columns start at index 2.
            For idx2 As Integer = 0 To headersSens.GetUpperBound(1)
                colSensitivity(idx2 + 2) = New clsCol(headersSens(0, idx2), headersSens(1, idx2), headersSens(2, idx2), 1000)

            Next
        End If

        With Rgm
            Dim rc, uBound As Integer

            ' First pass: counts the eligible rows with the same filter as CalcResults, so the
            ' sensitivity rows line up with datResults.
            rc = -1
            For idx As Integer = 0 To .cEconData.GetUpperBound(0)
                If .cEconData(idx).YearSinceDisturbance >= Eco.cInfo.AgeAtBaseYear AndAlso .cEconData(idx).eCT <> eCTType.CT Then
                    rc += 1
                End If
            Next

            ' All three tables share the same column layout and row count.
            ReDim datSensitivitySV(colSensitivity.GetUpperBound(0), rc)
            ReDim datSensitivityNPV(colSensitivity.GetUpperBound(0), rc)
            ReDim datSensitivityIRR(colSensitivity.GetUpperBound(0), rc)
            ' Row labels are shared by the three tables.
            ReDim rowSensitivity(0, rc)

            ' Called before costs are set up for any row.
            setupActTemp(Eco, Rgm)

            'Need to record current settings of frmEconomics
            Dim SavedHarvRow As Integer = Eco.HarvRow
            ' Eco.HarvRow is changed for each row, so the settings are saved here and restored
            ' after the loop.
            Dim SavedHarvMode As eHarvAgeMode = Eco.HarvMode
            Dim SavedHarvAge As Double = Eco.HarvAge

            ' As in CalcResults, commercial-thin harvests build up across rows, and each row's
            ' final harvest is removed at the end of that row.
            Dim hrv() As clsHarvest = {} 'Used for Sensitivity Analysis

            ' Copies of costs and benefits taken for each row, so each scenario can be undone
            ' before the next one runs.
            Dim hrvCosts() As clsCost = {} 'Used for Sensitivity Analysis, costFRM()
            Dim hrvCAct() As Double = {} 'Used for Sensitivity Analysis, costFRM() for activity section
            ' Holds the base-year benefit of each harvest before any scenario changes it.
            Dim beneReV() As Double = {}
            ' SV is figured from the amounts at age zero, so the scenarios scale and restore those too.
            Dim hrvCZero() As Double = {}, beneZero() As Double = {}

            ' Second pass: fills each eligible row in order.
            rc = -1
            For idx As Integer = 0 To .cEconData.GetUpperBound(0)
                ' Must match the counting filter above.
                If .cEconData(idx).YearSinceDisturbance >= Eco.cInfo.AgeAtBaseYear AndAlso .cEconData(idx).eCT <> eCTType.CT Then
                    rc += 1

                    Dim currAge As Double = .cEconData(idx).YearSinceDisturbance
                    Dim row As New ListViewItem
                    row.Text = currAge.ToString("0.0") 'age

                    'Harvest Age
                    Eco.HarvRow = idx
                    ' Column 0 of all three tables holds the age.
                    datSensitivitySV(0, rc) = currAge
                    datSensitivityIRR(0, rc) = currAge
                    datSensitivityNPV(0, rc) = currAge
                    ' Labels follow the same rules as rowResults in CalcResults.
                    rowSensitivity(0, rc) = currAge.ToString("0")
                    Select Case .cEconData(idx).eCT
                        Case eCTType.PostPCT
                            rowSensitivity(0, rc) = currAge.ToString("0.0") & " (=PCT)"
                        Case eCTType.PrePCT
                            rowSensitivity(0, rc) = currAge.ToString("0.0")
                        Case eCTType.PostCT
                            rowSensitivity(0, rc) = currAge.ToString("0.0") & " (=CT)"
                        Case eCTType.PreCT
                            rowSensitivity(0, rc) = currAge.ToString("0.0")
                    End Select

                    'Preview harvest for Post CT to get accurate BV benefit value total
                    If .cEconData(idx).eCT = eCTType.PostCT Then
                        ' The thinning harvest stays in hrv for every later row.
                        AddHarvest(hrv, Eco, Rgm, idx, cSet, .cEconData(idx).CTid)
                    End If

                    'Height
                    row.SubItems.Add(.cEconData(idx).Height.ToString("0.0"))

                    'We toss out the last harvest of the previous pass before we retrieve the costs
                    AddHarvest(hrv, Eco, Rgm, idx, cSet, -1)

                    'Set up costs for FRM and IRMs
                    hrvCosts = {}
                    ' Rebuilds the costs for the current set of harvests.
                    SetupCost(hrvCosts, hrv, Eco, Rgm, cSet)

                    'Sum the costs by Act Section for the current time slice
                    Dim theSum() As Double = New Double(cActSection.GetUpperBound(0)) {}
                    ' Its totals are computed here.
                    SummarizeCosts(theSum, hrvCosts, CInt(currAge)) 'Aug 12, 2009
                    ' Column 1 of all three tables holds the height.
                    datSensitivitySV(1, rc) = .cEconData(idx).Height
                    datSensitivityIRR(1, rc) = .cEconData(idx).Height
                    datSensitivityNPV(1, rc) = .cEconData(idx).Height

                    ' Saves each cost's base-year and age-zero amounts before any scenario scales
                    ' them.
                    ReDim hrvCAct(hrvCosts.GetUpperBound(0)), hrvCZero(hrvCosts.GetUpperBound(0))
                    ' Copied for every cost of this row.
                    For hrvC As Integer = 0 To hrvCosts.GetUpperBound(0)
                        hrvCAct(hrvC) = hrvCosts(hrvC).AmountBaseYear
                        hrvCZero(hrvC) = hrvCosts(hrvC).AmountZero
                    Next

                    ' Saves the benefits the same way, one entry for each harvest now in hrv.
                    ReDim beneReV(hrv.GetUpperBound(0)), beneZero(hrv.GetUpperBound(0))
                    ' Copied for every harvest of this row.
                    For h As Integer = 0 To hrv.GetUpperBound(0)
                        beneReV(h) = hrv(h).BenefitBaseYear
                        beneZero(h) = hrv(h).BenefitZero
                    Next

                    'The following reference steps through various ranges
                    'NPV is often large number so record savings appropriately
                    For k As Integer = 0 To 10
                        ' Each scenario starts from the base discount rate. Scenario 0 changes
                        ' nothing and gives the base case.
                        Dim discRate As Double = cSet.DiscountRate 'discount rate parameter for SV and NPV calc

                        ' Only one group of inputs is changed for each k.
                        Select Case k
                            ' Scenarios 1 and 2 move the discount rate up and down by one
                            ' percentage point, for example 0.04 to 0.05 and 0.03.
                            Case 1, 2
                                ' Only the rate passed to CalcSV and CalcNPV changes; CalcIRRvb is
                                ' not given a rate.
                                If k = 1 Then 'discount +/- 1% if case 1 or 2
                                    discRate += 0.01
                                Else
                                    discRate -= 0.01
                                End If

                            ' Scenarios 3 and 4 scale only the PreRegen costs.
                            Case 3, 4
                                'Sensitivity to Planting Costs +/- 10% (Silviculture Cost Routines)
                                For Cnt As Integer = 0 To hrvCosts.GetUpperBound(0)
                                    ' Both the base-year and age-zero amounts are scaled, because
                                    ' SV is worked out from the age-zero amounts.
                                    If hrvCosts(Cnt).cActSect.CostType = eCostType.PreRegen Then
                                        If k = 3 Then 'If case 3 then +10%, otherwise -10%
                                            hrvCosts(Cnt).AmountBaseYear *= 1.1 : hrvCosts(Cnt).AmountZero *= 1.1 'Plus 10%
                                        Else
                                            hrvCosts(Cnt).AmountBaseYear *= 0.9 : hrvCosts(Cnt).AmountZero *= 0.9 'Minus 10%
                                        End If
                                    End If
                                Next

                            ' Scenarios 5 and 6 scale only the PostRegen costs.
                            Case 5, 6
                                'MANAGEMENT COSTS +/-10% two scenarios
                                For Cnt As Integer = 0 To hrvCosts.GetUpperBound(0)
                                    ' Only PostRegen costs are changed in these two scenarios.
                                    If hrvCosts(Cnt).cActSect.CostType = eCostType.PostRegen Then
                                        If k = 5 Then 'If case 5 then +10%, otherwise -10%
                                            hrvCosts(Cnt).AmountBaseYear *= 1.1 : hrvCosts(Cnt).AmountZero *= 1.1 'Plus 10%
                                        Else
                                            hrvCosts(Cnt).AmountBaseYear *= 0.9 : hrvCosts(Cnt).AmountZero *= 0.9 'minus 10%
                                        End If
                                    End If
                                Next

                            ' Scenarios 7 and 8 scale every cost that is neither PreRegen nor
                            ' PostRegen.
                            Case 7, 8
                                'HARVEST COSTS +/-10% two scenarios
                                For Cnt As Integer = 0 To hrvCosts.GetUpperBound(0)
                                    ' And is used here instead of AndAlso; both comparisons simply
                                    ' read the same property.
                                    If hrvCosts(Cnt).cActSect.CostType <> eCostType.PreRegen And _
                                            hrvCosts(Cnt).cActSect.CostType <> eCostType.PostRegen Then
                                        If k = 7 Then 'If case 7 then +10%, otherwise -10%
                                            hrvCosts(Cnt).AmountBaseYear *= 1.1 : hrvCosts(Cnt).AmountZero *= 1.1 'Plus 10%
                                        Else
                                            hrvCosts(Cnt).AmountBaseYear *= 0.9 : hrvCosts(Cnt).AmountZero *= 0.9 'minus 10%
                                        End If
                                    End If
                                Next

                            ' Scenarios 9 and 10 scale every harvest benefit, including thinning
                            ' benefits.
                            Case 9, 10
                                ' Every harvest's benefit is scaled by the same factor.
                                For Cnt As Integer = 0 To hrv.GetUpperBound(0)
                                    If k = 9 Then
                                        hrv(Cnt).BenefitBaseYear *= 1.1 : hrv(Cnt).BenefitZero *= 1.1 'Plus 10%
                                    Else
                                        hrv(Cnt).BenefitBaseYear *= 0.9 : hrv(Cnt).BenefitZero *= 0.9 'minus 10%
                                    End If
                                Next
                        End Select

                        'Calc the values of interest for the sensitivity analysis
                        datSensitivitySV(k + 2, rc) = CalcSV(hrv, hrvCosts, cSet, discRate)
                        ' NPV uses the scenario rate, as SV does.
                        datSensitivityNPV(k + 2, rc) = CalcNPV(hrv, hrvCosts, cSet, discRate)

                        ' As in CalcResults, IRR is calculated only when CheckIRR returns an empty
                        ' string; otherwise it is NaN.
                        If CheckIRR(hrv, hrvCosts, cSet) = "" Then
                            ' Converts the fraction to a percentage.
                            datSensitivityIRR(k + 2, rc) = CalcIRRvb(hrv, hrvCosts, cSet, 0) * 100
                        Else
                            ' A NaN cell is reported as not converging.
                            datSensitivityIRR(k + 2, rc) = Double.NaN
                        End If


                        'Un-do kinky math for SV
                        For sensCnt As Integer = 0 To hrvCosts.GetUpperBound(0)
                            ' Restores every cost and benefit after each scenario, so the changes
                            ' never stack up. A cost of 500 becomes 550 under k = 3, is reset to
                            ' 500, and then becomes 450 under k = 4.
                            hrvCosts(sensCnt).AmountBaseYear = hrvCAct(sensCnt)
                            hrvCosts(sensCnt).AmountZero = hrvCZero(sensCnt)
                        Next
                        ' Benefits are restored the same way.
                        For sensCnt As Integer = 0 To hrv.GetUpperBound(0)
                            hrv(sensCnt).BenefitBaseYear = beneReV(sensCnt)
                            hrv(sensCnt).BenefitZero = beneZero(sensCnt)
                        Next
                    Next

                    ' Removes this row's final harvest and keeps the thinnings for later rows.
                    ReDim Preserve hrv(hrv.GetUpperBound(0) - 1)
                End If
            Next idx

            ' Puts back the harvest settings saved before the loop.
            Eco.HarvRow = SavedHarvRow
            Eco.HarvMode = SavedHarvMode
            Eco.HarvAge = SavedHarvAge

        End With
    End Sub

#End Region


End Module

#Region "Unused code"
#End Region
