' Builds a printable results report and a tab-delimited column layout for one harvest regime.
' DrawHeader and DrawReport fill the shared repRows array starting after the row index they are
' given, and each returns the last index it wrote, so a caller can chain them: first the result,
' harvest and discount summary, then the costs by section, the costs tied to harvests, and the
' jobs. SetupReport builds the repCell and repTabs arrays that the rows are drawn with. WriteTCL
' writes the header, column and group sections and records DravolorColCount, which it then uses to
' shift the application's group ranges past the report columns. Option Compare Text makes every =
' and <> string comparison below case-insensitive.
Option Compare Text

Imports System.Math
Imports System.Drawing.Drawing2D

Partial Module modDRAVOLOR

    ''' <summary>
    ''' Written in front of the Major.Minor number in the Program Version row, so an empty value
    ''' leaves only a leading space there.
    ''' </summary>
    Friend VersionType As String = ""      ' NULL=normal    Beta=Beta, BetaTest=assigned people    Alpha=internal
    Friend VersionDate As DateTime = #3/1/2022#
    ''' <summary>
    ''' When True, each age or activity year in the report is followed by a calendar year in
    ''' parentheses, worked out as the current year minus the base age plus that age.
    ''' </summary>
    Friend ShowCalendarYear As Boolean
    Friend ShowIncIRR, ShowReinvestIRR, ShowEarlyStandReplacementIRR As Boolean
    ''' <summary>
    ''' Rebuilt by SetupReport with fourteen entries, indexes 0 to 13.
    ''' </summary>
    Friend repCell() As clsRepCell
    ''' <summary>
    ''' Rebuilt by SetupReport with four sets of widths.
    ''' </summary>
    Friend repTabs() As clsRepTabs

    ''' <summary>
    ''' Set by WriteTCL to the number of report columns written ahead of the application columns.
    ''' </summary>
    Private DravolorColCount As Integer
    ''' <summary>
    ''' The report and help bitmaps and their graphics are released together by DisposeDravolor.
    ''' </summary>
    Friend reptB As Bitmap
    Friend reptG As Graphics
    Friend helpB As Bitmap
    Friend helpG As Graphics


    ''' <summary>
    ''' Each headers array is indexed (field, column). Row 0 is the column name, row 1 the units and
    ''' row 2 a number format, and AddColumn counts the format's decimals.
    ''' </summary>
    Friend headers1(,) As String
    Friend headers2(,) As String
    Friend headersProducts(,) As String
    Friend headersBasic(,) As String
    Friend headersSens(,) As String


    ''' <summary>
    ''' Writes three blocks into repRows from rw+1: 14 result rows, then a harvest table of variable
    ''' length, then 15 discount-assumption rows. It returns the index of the last blank spacer, and
    ''' repRows must already have room for every index written.
    ''' </summary>
    Friend Function DrawHeader(ByRef Eco As clsEconomics, ByRef Rgm As clsRegime, ByRef cCost() As clsCost, ByRef cHarv() As clsHarvest, ByRef cSet As clsDiscountAssumptions, ByVal rw As Integer) As Integer
        'Copies of some useful formats for tabs.
        Dim tab1(0) As Integer
        Dim tab3(0) As Integer
        Dim tab2(1) As Integer
        Dim tab2a(1) As Integer
        Dim tab2b(1) As Integer
        Dim disp As String
        Dim h As Integer, BaseYr As Integer
        Dim tmpAdd As String, cnt As Integer

        ' Calendar year of stand age zero. With base age 12, an age of 40 shows as the current
        ' year plus 28.
        BaseYr = Now.Year - Eco.cInfo.AgeAtBaseYear

        tab3(0) = 1
        tab2(0) = 2 : tab2(1) = 3
        tab2a(0) = 6 : tab2a(1) = 3
        tab2b(0) = 4 : tab2b(1) = 5

        ' The calendar suffix is used only on the Final Harvest Age row.
        If ShowCalendarYear = True Then
            tmpAdd = " (" & (BaseYr + Rgm.cEconData(Eco.HarvRow).YearSinceDisturbance).ToString("0") & ")"
        Else
            tmpAdd = ""
        End If
        ' Fixed offsets rw+1 to rw+14. The last two are blank spacers, which is why rw later moves
        ' by exactly 14.
        repRows(rw + 1) = New clsRepRow("Results", 400, eLine.None, -1, tab3)
        repRows(rw + 2) = New clsRepRow("Regime File:" & vbTab & Rgm.filename, 400, 3, -1, tab2)
        repRows(rw + 3) = New clsRepRow("Program Version:" & vbTab & VersionType & " " & String.Format("{0}.{1:00}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor), 200, 3, -1, tab2)
        repRows(rw + 4) = New clsRepRow("Calculation Date:" & vbTab & (Now.ToShortDateString & " " & Now.ToShortTimeString), 200, 3, -1, tab2)
        repRows(rw + 5) = New clsRepRow("Products:" & vbTab & Rgm.cProductGroups(Eco.curProductID).Name, 200, 3, -1, tab2)
        repRows(rw + 6) = New clsRepRow("Final Harvest Age (yrs):" & vbTab & (Rgm.cEconData(Eco.HarvRow).YearSinceDisturbance).ToString("0.0") & tmpAdd, 200, 3, -1, tab2)
        repRows(rw + 7) = New clsRepRow("Base Year (yrs):" & vbTab & Eco.cInfo.AgeAtBaseYear.ToString("0.0"), 200, 3, -1, tab2)
        ' Each money value below comes from its own calculation over the same harvests, costs and
        ' settings. The "#,0" format rounds to whole dollars and adds group separators.
        repRows(rw + 8) = New clsRepRow("Discounted Benefits ($/ha):" & vbTab & CalcBenefits(cHarv, cCost, cSet).ToString("#,0"), 200, 3, -1, tab2)
        repRows(rw + 9) = New clsRepRow("Discounted Costs ($/ha):" & vbTab & CalcCostsIR(cHarv, cCost, cSet).ToString("#,0"), 200, 3, -1, tab2)
        repRows(rw + 10) = New clsRepRow("NPV ($/ha):" & vbTab & CalcNPV(cHarv, cCost, cSet, -1).ToString("#,0"), 200, 3, -1, tab2)
        repRows(rw + 11) = New clsRepRow("Site Value ($/ha):" & vbTab & CalcSV(cHarv, cCost, cSet, -1).ToString("#,0"), 200, 3, -1, tab2)

        repRows(rw + 12) = New clsRepRow("IRR (%):" & vbTab & IRRText(cHarv, cCost, cSet), 200, 3, -1, tab2)

        repRows(rw + 13) = New clsRepRow("", 200, eLine.None, -1, Nothing)
        repRows(rw + 14) = New clsRepRow("", 200, eLine.None, -1, Nothing)
        rw = rw + 14

        disp = ""
        repRows(rw + 1) = New clsRepRow("Harvest Summary", 400, eLine.None, -1, tab3)
        repRows(rw + 2) = New clsRepRow("Harvest" & vbTab & "Age" & vbCrLf & "(yrs)" & vbTab & "Merch. Volume" & vbCrLf & "(m³/ha)" & vbTab &
           "Undiscounted" & vbCrLf & "Benefit ($/ha)" & vbTab & "Discounted" & vbCrLf & "Benefit ($/ha)", 400, 1, -1, tab2b)
        ' Starts at -1 so that the first harvest shown lands at rw+3, directly under the title and
        ' column-header rows.
        cnt = -1

        For h = 0 To cHarv.GetUpperBound(0)
            ' A harvest before the base year (negative PeriodToBaseYear) is shown only when sunk
            ' costs and benefits are included.
            If cHarv(h).PeriodToBaseYear >= 0 Or cSet.IncludeSunkCostsBenefits = True Then
                cnt = cnt + 1
                ' The last array entry is always shown as the final harvest, with its age as a
                ' whole number. Earlier entries are thins shown with one decimal.
                If h = cHarv.GetUpperBound(0) Then
                    disp = "Final Harvest" & vbTab & cHarv(h).HarvYear.ToString("0")
                Else
                    disp = "Commercial Thin" & vbTab & cHarv(h).HarvYear.ToString("0.0")
                End If
                If ShowCalendarYear = True Then
                    disp = disp & " (" & (BaseYr + cHarv(h).HarvYear).ToString("0") & ")"
                End If
                ' The value returned for the harvest's base-year benefit at its harvest year is
                ' what the Discounted Benefit column shows.
                Dim discRate As Double = DiscountRate(cHarv(h).BenefitBaseYear, cHarv(h).HarvYear, cSet, Eco.cInfo.AgeAtBaseYear)

                repRows(rw + 3 + cnt) = New clsRepRow(disp & vbTab & cHarv(h).MerchVolRemoved.ToString("0.0") & vbTab & cHarv(h).BenefitBaseYear.ToString("#,0") & vbTab &
                                                      discRate.ToString("#,0"), 200, 1, -1, tab2a)
            End If
        Next h
        ' The spacers follow the last harvest shown. For example, with three harvests shown cnt is
        ' 2, the rows fill rw+3 to rw+5, the spacers take rw+6 and rw+7, and rw grows by 7. With
        ' none shown cnt stays -1, the spacers take rw+3 and rw+4, and rw grows by 4.
        repRows(rw + 4 + cnt) = New clsRepRow("", 200, eLine.None, -1, Nothing)
        repRows(rw + 5 + cnt) = New clsRepRow("", 200, eLine.None, -1, Nothing)
        rw = rw + cnt + 5

        repRows(rw + 1) = New clsRepRow("Discount Assumptions", 400, eLine.None, -1, tab3)
        ' A user-named override shows its own name. Otherwise the settings object's ToString text
        ' is used.
        If cSet.UserOverride = True Then
            repRows(rw + 2) = New clsRepRow("Name:" & vbTab & cSet.OverrideName, 400, 3, -1, tab2)
        Else
            repRows(rw + 2) = New clsRepRow("Name:" & vbTab & cSet.ToString, 400, 3, -1, tab2)
        End If
        ' Rates are stored as fractions and shown as percentages, so 0.045 prints as "4.5".
        repRows(rw + 3) = New clsRepRow("Discount Rate (%):" & vbTab & (cSet.DiscountRate * 100).ToString("0.0"), 200, 3, -1, tab2)
        repRows(rw + 4) = New clsRepRow("Reinvestment Rate (%):" & vbTab & (cSet.ReinvestmentRate * 100).ToString("0.0"), 200, 3, -1, tab2)
        repRows(rw + 5) = New clsRepRow("Analysis Base Age (yrs):" & vbTab & Eco.cInfo.AgeAtBaseYear.ToString("0"), 200, 3, -1, tab2)
        repRows(rw + 6) = New clsRepRow("Real Price Increase (%):" & vbTab & (cSet.RealPriceInc * 100).ToString("0.0"), 200, 3, -1, tab2)
        repRows(rw + 7) = New clsRepRow("Real Cost Increase (%):" & vbTab & (cSet.RealCostInc * 100).ToString("0.0"), 200, 3, -1, tab2)
        repRows(rw + 8) = New clsRepRow("Real Increase Duration (yrs):" & vbTab & cSet.RealIncDuration.ToString("0"), 200, 3, -1, tab2)
        ' IIf returns Object, hence the ToString on each yes/no result.
        repRows(rw + 9) = New clsRepRow("Financial (Inc. Tax):" & vbTab & IIf(cSet.FinancialAnalysis = True, "yes", "no").ToString, 200, 3, -1, tab2)
        repRows(rw + 10) = New clsRepRow("Include Sunk Costs:" & vbTab & IIf(cSet.IncludeSunkCostsBenefits = True, "yes", "no").ToString, 200, 3, -1, tab2)

        ' The deflation rate is printed only when sunk costs are included. Otherwise the row reads
        ' "n/a".
        If cSet.IncludeSunkCostsBenefits = True Then
            repRows(rw + 11) = New clsRepRow("Deflation Rate (%):" & vbTab & (cSet.DeflationRate * 100).ToString("0.0"), 200, 3, -1, tab2)
        Else
            repRows(rw + 11) = New clsRepRow("Deflation Rate (%):" & vbTab & "n/a", 200, 3, -1, tab2)
        End If

        repRows(rw + 12) = New clsRepRow("Regen. Costs:" & vbTab & IIf(cSet.RegenCostAtHarvest = True, "Final Harvest", "Stand Establishment").ToString, 200, 3, -1, tab2)
        repRows(rw + 13) = New clsRepRow("(All revenues and costs are in constant " & ProgramYear.ToString("0000") & " Canadian dollars)", 200, eLine.None, -1, tab1)
        repRows(rw + 14) = New clsRepRow("", 200, eLine.None, -1, Nothing)
        repRows(rw + 15) = New clsRepRow("", 200, eLine.None, -1, Nothing)
        ' The returned rw points at the second blank spacer of this block.
        rw = rw + 15

        Return rw
    End Function

    ''' <summary>
    ''' The IRR as the reports show it. A non-empty result from CheckIRR is shown in place of a
    ''' computed rate. Only an empty result leads to CalcIRRvb, and a NaN from that is shown as
    ''' "n/c". The IRR is a fraction, so 0.0425 is shown as "4.250".
    ''' </summary>
    Friend Function IRRText(ByVal cHarv() As clsHarvest, ByVal cCost() As clsCost, ByVal cSet As clsDiscountAssumptions) As String
        Dim irr As String = CheckIRR(cHarv, cCost, cSet)
        If irr <> "" Then Return irr
        Dim tirr As Double = CalcIRRvb(cHarv, cCost, cSet, 0)
        If Double.IsNaN(tirr) Then Return "n/c"
        Return (tirr * 100).ToString("0.000")
    End Function
    ''' <summary>
    ''' ReDim discards any earlier contents, so calling this again rebuilds both arrays from
    ''' scratch.
    ''' </summary>
    Friend Sub SetupReport()
        ReDim repCell(13)
        repCell(0) = New clsRepCell("Header", "Text", eLine.None, "", "", StringAlignment.Near)
        repCell(1) = New clsRepCell("Title", "Text", eLine.Bottom, "", "", StringAlignment.Near)
        repCell(2) = New clsRepCell("Header", "Text", eLine.None, "Row", "HeaderBorder", StringAlignment.Near)
        repCell(3) = New clsRepCell("Header", "Text", eLine.None, "", "CellBorder", StringAlignment.Far)
        repCell(4) = New clsRepCell("HeaderBold", "Text", eLine.None, "Linear", "HeaderBorder", StringAlignment.Near)
        repCell(5) = New clsRepCell("Header", "Text", eLine.None, "Linear", "HeaderBorder", StringAlignment.Center)
        repCell(6) = New clsRepCell("Header", "Text", eLine.None, "", "CellBorder", StringAlignment.Near)
        repCell(7) = New clsRepCell("Bold", "Text", eLine.None, "", "", StringAlignment.Near)
        repCell(8) = New clsRepCell("Bold", "Text", eLine.None, "", "CellBorder", StringAlignment.Far)
        repCell(9) = New clsRepCell("HeaderBold", "Text", eLine.None, "", "CellBorder", StringAlignment.Far)
        repCell(10) = New clsRepCell("Header", "Input", eLine.None, "Override", "CellBorder", StringAlignment.Far)
        repCell(11) = New clsRepCell("Header", "Input", eLine.None, "", "CellBorder", StringAlignment.Far)
        repCell(12) = New clsRepCell("HeaderBold", "Text", eLine.None, "", "CellBorder", StringAlignment.Far)
        repCell(13) = New clsRepCell("HeaderBold", "Text", eLine.None, "", "CellBorder", StringAlignment.Near)

        ' Four width sets, at indexes 0 to 3. Their totals are 6000, 7000, 7000 and 5000.
        ReDim repTabs(3)
        Dim tab1() As Integer = {6000}
        Dim tab3() As Integer = {2500, 1500, 1000, 1000, 1000}
        Dim tab4() As Integer = {2000, 1000, 1000, 1000, 1000, 1000}
        Dim tab7() As Integer = {2500, 2500}
        repTabs(0) = New clsRepTabs(tab1)
        repTabs(1) = New clsRepTabs(tab3)
        repTabs(2) = New clsRepTabs(tab4)
        repTabs(3) = New clsRepTabs(tab7)
    End Sub
    ''' <summary>
    ''' Appends from rw+1: one block per activity section for costs not tied to a harvest, one block
    ''' per harvest at or after the base year, and then the jobs block. It returns the index of the
    ''' final blank row.
    ''' </summary>
    Friend Function DrawReport(ByRef Eco As clsEconomics, ByRef Rgm As clsRegime, ByRef cCost() As clsCost, ByRef cHarv() As clsHarvest, ByRef cSet As clsDiscountAssumptions, ByVal rw As Integer) As Integer
        'Copies of some useful formats for tabs.
        Dim tab1(0) As Integer
        Dim tab2(2) As Integer
        Dim tab3(1) As Integer
        Dim tab4(1) As Integer
        Dim tab5(1) As Integer
        Dim tab2b(1) As Integer
        Dim tab7(0) As Integer

        Dim disp As String
        Dim h As Integer, k As Integer, BaseYr As Double
        Dim repOutcomes As Boolean

        ' Kept as a Double here, so a fractional base age carries into the calendar-year suffix
        ' before "0" formatting rounds it.
        BaseYr = Now.Year - Eco.cInfo.AgeAtBaseYear

        tab1(0) = 1
        tab2(0) = 6 : tab2(1) = 6 : tab2(2) = 3
        tab2b(0) = 13 : tab2b(1) = 12
        tab3(0) = 6 : tab3(1) = 3

        tab4(0) = 4 : tab4(1) = 5

        tab5(0) = 13 : tab5(1) = 9

        rw = rw + 1
        repRows(rw) = New clsRepRow("Costs", 400, eLine.None, -1, tab1)
        ' repOutcomes never changes from True, so the AmountBaseYear > 0 test below never filters
        ' anything. Zero and negative costs are listed too.
        repOutcomes = True
        ' A cost joins section h only when its cActSect.ID equals the loop index h.
        For h = 0 To cActSection.GetUpperBound(0)
            Dim subTotal As Double = 0.0#, subTotal2 As Double = 0.0#
            Dim repTitle As Boolean = True
            ' The starting row is saved so that the whole section can be dropped afterwards.
            Dim currentrw As Integer = rw
            For k = 0 To cCost.GetUpperBound(0)
                ' A HarvestID of -1 marks a cost that is not tied to a harvest. Costs tied to a
                ' harvest are listed in the harvest loop further down.
                If cCost(k).cActSect.ID = h AndAlso cCost(k).HarvestID = -1 Then  'Only non-harvest associated costs.
                    If repOutcomes = True OrElse cCost(k).AmountBaseYear > 0 Then
                        Dim cTemp As clsActivityTemplate = cActTemp(cCost(k).ActivityID)
                        ' The section title row is written at the first matching cost, so a
                        ' section with no costs prints nothing at all.
                        If repTitle = True Then
                            repTitle = False
                            rw = rw + 1
                            repRows(rw) = New clsRepRow(cActSection(h).Title & vbTab & "Method" & vbTab &
                                "Year" & vbTab & "Undiscounted" & vbCrLf & "Cost ($/ha)" & vbTab & "Discounted" & vbCrLf & "Cost ($/ha)", 400, 1, -1, tab4)
                        End If
                        Dim dispTitle As String = cTemp.Text

                        If cTemp.DuplicateID > 0 Then dispTitle = dispTitle & " (" & cTemp.DuplicateID.ToString("0") & ")"
                        ' The first global variable named "<template name>_TITLE" (compared
                        ' case-insensitively) replaces the title with the template text plus the
                        ' user value in quotes. This rebuilds the title from cTemp.Text, so any
                        ' duplicate-number suffix is dropped.
                        For i = 0 To GlobalVars.GetUpperBound(0)
                            If String.Compare(cTemp.Name & "_TITLE", GlobalVars(i).Name, True) = 0 Then
                                dispTitle = cTemp.Text & " - """ & modUser.GetUserValue(Eco, Rgm, i) & """"
                                Exit For
                            End If
                        Next i

                        ' curMethodSection is one-based, hence the -1 when indexing cMethods.
                        disp = dispTitle & vbTab & cTemp.cMethods(cTemp.curMethodSection - 1).SectionName

                        ' The year column shows "Annually" for annual costs and "--" for costs of
                        ' type None. Every other cost shows its activity year to one decimal, with
                        ' the calendar suffix when that is enabled.
                        If cCost(k).eCostType = eCostType.Annual Then
                            disp = disp & vbTab & "Annually"
                        ElseIf cCost(k).eCostType = eCostType.None Then
                            disp = disp & vbTab & "--"
                        Else
                            disp = disp & vbTab & cCost(k).ActYear.ToString("0.0")
                            If ShowCalendarYear = True Then
                                disp = disp & " (" & (BaseYr + cCost(k).ActYear).ToString("0") & ")"
                            End If
                        End If

                        disp = disp & vbTab & cCost(k).AmountBaseYear.ToString("#,0")
                        ' Both subtotals gather every listed cost in the section. The discounted
                        ' subtotal uses the annual replacement value where there is one.
                        subTotal = subTotal + cCost(k).AmountBaseYear
                        Dim discVal As Double = DiscountRate(cCost(k).AmountBaseYear, cCost(k).ActYear, cSet, Eco.cInfo.AgeAtBaseYear)
                        ' An annual cost falls in every year to the final harvest, as in the discounted costs above.
                        If cCost(k).eCostType = eCostType.Annual Then discVal = -CalcCostsIR(cHarv, {cCost(k)}, cSet)
                        subTotal2 = subTotal2 + discVal
                        disp = disp & vbTab & discVal.ToString("#,0")

                        rw = rw + 1

                        repRows(rw) = New clsRepRow(disp, 200, 1, -1, tab2)
                        cTemp = Nothing
                    End If
                End If
            Next k

            ' A total row and a spacer are added only when at least one cost row was written.
            If repTitle = False Then
                'Display the totals for the sub shift
                rw = rw + 1
                repRows(rw) = New clsRepRow("Total" & vbTab & vbTab & vbTab & subTotal.ToString("#,0") & vbTab & subTotal2.ToString("#,0"), 200, 1, -1, tab2b)
                rw = rw + 1
                repRows(rw) = New clsRepRow("", 400, eLine.None, -1, Nothing)
            End If

            ' An undiscounted subtotal of exactly zero moves rw back, so the next block overwrites
            ' the whole section. A section whose costs cancel out, such as 100 and -100, is
            ' dropped even when its discounted total is not zero.
            If subTotal = 0 Then
                rw = currentrw
            End If
        Next h

        ' Unlike the harvest summary, harvests before the base year are skipped here whatever the
        ' sunk-cost setting.
        For h = 0 To cHarv.GetUpperBound(0)
            If cHarv(h).PeriodToBaseYear >= 0 Then
                Dim subTotalCost As Double = 0.0#, subTotalDisc As Double = 0.0#
                ' The title row is always written, and it is dropped again below if the harvest's
                ' undiscounted costs total zero.
                Dim currentrw As Integer = rw
                rw = rw + 1
                If h = cHarv.GetUpperBound(0) Then
                    repRows(rw) = New clsRepRow("Final Harvest" & vbTab & "Method" & vbTab & "Year" & vbTab & "Undiscounted" & vbCrLf & "Cost ($/ha)" & vbTab & "Discounted" & vbCrLf & "Cost ($/ha)", 400, 1, -1, tab4)
                Else
                    repRows(rw) = New clsRepRow("Commercial Thin Harvest" & vbTab & "Method" & vbTab & "Year" & vbTab & "Undiscounted" & vbCrLf & "Cost ($/ha)" & vbTab & "Discounted" & vbCrLf & "Cost ($/ha)", 400, 1, -1, tab4)
                End If

                For i = 0 To cCost.GetUpperBound(0)
                    ' A cost belongs to harvest h when its HarvestID equals that array index.
                    If cCost(i).HarvestID = h Then
                        Dim dispTitle As String
                        Dim cTemp As clsActivityTemplate = cActTemp(cCost(i).ActivityID)

                        dispTitle = cTemp.Text & vbTab & cTemp.cMethods(cTemp.curMethodSection - 1).SectionName

                        '-------Begin User Text
                        Dim curValue As New modForm.clsValue("{{activity}_Title}", "")
                        ' Looks up a user title for this activity. A result of Constant type keeps
                        ' the template title, and any other non-empty result replaces only the
                        ' activity name, keeping the method.
                        Dim tmp As String = modUser.GetValue(Eco, Rgm, curValue, cCost(i).ActivityID, "", False)
                        If curValue.eType = modForm.eValueType.Constant Then
                            Debug.Print("")
                        Else
                            If tmp <> "" Then
                                dispTitle = tmp & vbTab & cTemp.cMethods(cTemp.curMethodSection - 1).SectionName
                            End If
                        End If

                        ' The year shown is the harvest's age at its current economic row, rounded
                        ' to one decimal. The discounting below uses the cost's own ActYear
                        ' instead.
                        disp = dispTitle & vbTab & Round(Rgm.cEconData(cHarv(h).rowCur).YearSinceDisturbance, 1).ToString("0.0")
                        If ShowCalendarYear = True Then
                            disp = disp & " (" & (BaseYr + Round(Rgm.cEconData(cHarv(h).rowCur).YearSinceDisturbance, 1)).ToString("0") & ")"
                        End If
                        disp = disp & vbTab & cCost(i).AmountBaseYear.ToString("#,0")
                        subTotalCost = subTotalCost + cCost(i).AmountBaseYear
                        Dim discVal As Double = DiscountRate(cCost(i).AmountBaseYear, cCost(i).ActYear, cSet, Eco.cInfo.AgeAtBaseYear)
                        subTotalDisc = subTotalDisc + discVal
                        disp = disp & vbTab & discVal.ToString("#,0")
                        rw = rw + 1
                        repRows(rw) = New clsRepRow(disp, 200, 1, -1, tab2)
                        cTemp = Nothing
                    End If
                Next i

                'Display the totals for the sub shift
                rw = rw + 1
                repRows(rw) = New clsRepRow("Total" & vbTab & vbTab & vbTab & subTotalCost.ToString("#,0") & vbTab & subTotalDisc.ToString("#,0"), 200, 1, -1, tab2b)
                rw = rw + 1
                repRows(rw) = New clsRepRow("", 400, eLine.None, -1, Nothing)
                ' Same rule as for the sections: a harvest whose costs total zero is overwritten
                ' by the next block.
                If subTotalCost = 0 Then
                    rw = currentrw
                End If
            End If
        Next h
        ' An upper bound of -1 means there are no job sections. In that case the block shows only
        ' a note naming the growth model and this application.
        If Rgm.JobSections.GetUpperBound(0) > -1 Then
            rw = rw + 1
            repRows(rw) = New clsRepRow("Jobs", 400, eLine.None, -1, tab1)
            rw = rw + 1
            repRows(rw) = New clsRepRow("Job" & vbTab & "(PD/ha)", 200, 1, -1, tab4)

            Dim subTotalDisc As Double = 0.0#
            For h = 0 To Rgm.JobSections.GetUpperBound(0)
                rw = rw + 1
                ' Job values are read at the final harvest's economic row, so cHarv must hold at
                ' least one harvest when jobs exist.
                subTotalDisc = subTotalDisc + Rgm.JobData(h, cHarv(cHarv.GetUpperBound(0)).rowCur)
                repRows(rw) = New clsRepRow(Rgm.JobSections(h) & vbTab &
                    Rgm.JobData(h, cHarv(cHarv.GetUpperBound(0)).rowCur).ToString("0.0"), 200, 1, -1, tab3)
            Next h
            rw = rw + 1
            repRows(rw) = New clsRepRow("Total" & vbTab & subTotalDisc.ToString("0.0"), 200, 1, -1, tab5)
        Else
            rw = rw + 1
            repRows(rw) = New clsRepRow("Jobs", 400, eLine.None, -1, tab1)
            rw = rw + 1
            repRows(rw) = New clsRepRow("Jobs may need to be activated in " & Rgm.GYModelTitle & " by going to the jobs screen and resending the data to the " & Application.ProductName & ".", 300, eLine.None, -1, tab7)
        End If
        ' The closing blank row is the index returned.
        rw = rw + 1
        repRows(rw) = New clsRepRow("", 400, eLine.None, -1, Nothing)

        Return rw

    End Function

    ''' <summary>
    ''' Grows cBenefitHotSpot by one and fills the new last entry. The array must already exist,
    ''' even if empty, because GetUpperBound is called on it.
    ''' </summary>
    Friend Sub AddBenefitHotSpot(Rect As Rectangle, ProdID As Integer, SpecID As Integer, SubType As Integer)
        ReDim Preserve cBenefitHotSpot(cBenefitHotSpot.GetUpperBound(0) + 1)
        cBenefitHotSpot(cBenefitHotSpot.GetUpperBound(0)) = New clsBenefitHotSpot
        With cBenefitHotSpot(cBenefitHotSpot.GetUpperBound(0))
            .rect = New Rectangle(Rect.X, Rect.Y, Rect.Width, Rect.Height)
            .ProdID = ProdID
            .SpecID = SpecID
            .SubTypeID = SubType
        End With
    End Sub

    ''' <summary>
    ''' The ?. operator skips any object that was never created, so this can run at any time.
    ''' </summary>
    Friend Sub DisposeDravolor()
        gPanel?.Dispose()
        reptG?.Dispose()
        reptB?.Dispose()
        helpG?.Dispose()
        helpB?.Dispose()
    End Sub

    ''' <summary>
    ''' Writes one *COLUMNS line: id, name, units, decimals, the name again as the description, a
    ''' fixed width of 8, and the header id.
    ''' </summary>
    Private Sub AddColumn(cnt As Integer, col1 As String, col2 As String, col3 As String, headerid As Integer, sb As Text.StringBuilder)
        sb.Append(cnt.ToString("0"))
        sb.Append(ControlChars.Tab)
        sb.Append(col1)
        sb.Append(ControlChars.Tab)
        sb.Append(col2)
        sb.Append(ControlChars.Tab)
        ' The decimal count is the length of the text after the first dot. "0.00" gives 2, "0.0"
        ' gives 1, and "#,0" has no dot and gives 0.
        If col3.Contains(".") = True Then
            Dim col3Dec() As String = col3.Trim.Split("."c)
            sb.Append(col3Dec(1).Length.ToString("0"))
        Else
            sb.Append("0")
        End If
        sb.Append(ControlChars.Tab)
        sb.Append(col1)
        sb.Append(ControlChars.Tab)
        sb.Append("8")
        sb.Append(ControlChars.Tab)
        sb.AppendLine(headerid.ToString("0"))
    End Sub

    ''' <summary>
    ''' Writes the *HEADERS, *COLUMNS and *GROUPS sections. When WithDravolor is True, the report
    ''' columns come first and the application columns follow, shifted by DravolorColCount.
    ''' </summary>
    Friend Sub WriteTCL(sb As Text.StringBuilder, ApIn As modTCL.typAppInfo, WithDravolor As Boolean)
        ' cnt holds the last column id written, so the next column id is always cnt + 1.
        Dim cnt As Integer = -1

        sb.AppendLine("*HEADERS")
        sb.AppendLine("'ID" & ControlChars.Tab & "Desc")
        For i = 0 To ApIn.ColHeader.GetUpperBound(0)
            sb.AppendLine(i.ToString & ControlChars.Tab & ApIn.ColHeader(i).desc)
        Next i
        If WithDravolor = True Then
            ' With U as the application's last header index, the report headers take U+1 to U+6.
            ' The sensitivity groups use U+4 to U+6 through U+4+m below.
            sb.AppendLine((ApIn.ColHeader.GetUpperBound(0) + 1).ToString & ControlChars.Tab & "Basic")
            sb.AppendLine((ApIn.ColHeader.GetUpperBound(0) + 2).ToString & ControlChars.Tab & "Summary")
            sb.AppendLine((ApIn.ColHeader.GetUpperBound(0) + 3).ToString & ControlChars.Tab & "Product Categories")
            sb.AppendLine((ApIn.ColHeader.GetUpperBound(0) + 4).ToString & ControlChars.Tab & "Sensitivity SV")
            sb.AppendLine((ApIn.ColHeader.GetUpperBound(0) + 5).ToString & ControlChars.Tab & "Sensitivity NPV")
            sb.AppendLine((ApIn.ColHeader.GetUpperBound(0) + 6).ToString & ControlChars.Tab & "Sensitivity IRR")
        End If
        sb.AppendLine()

        Dim groups As String = ""
        cnt = -1
        sb.AppendLine("*COLUMNS")
        sb.AppendLine("'ID" & ControlChars.Tab & "Name" & ControlChars.Tab & "Units" & ControlChars.Tab & "Decimals" & ControlChars.Tab & "Desc" &
                      ControlChars.Tab & "Width" & ControlChars.Tab & "HeaderID")
        If WithDravolor = True Then
            ' Each group entry is "name<TAB>first-last<TAB>1", built alongside the columns. Its
            ' first id is opened here and its last id is closed after the loop.
            groups = groups & "Basic" & ControlChars.Tab & (cnt + 1).ToString
            For j = 0 To headersBasic.GetUpperBound(1)
                cnt = cnt + 1
                AddColumn(cnt, headersBasic(0, j), headersBasic(1, j), headersBasic(2, j), ApIn.ColHeader.GetUpperBound(0) + 1, sb)
            Next j
            groups = groups & "-" & cnt.ToString & ControlChars.Tab & "1" & vbCrLf
            groups = groups & "Summary" & ControlChars.Tab & (cnt + 1).ToString
            ' The loop starts at index 2, so both columns 0 and 1 of headers1 are left out.
            For j = 2 To headers1.GetUpperBound(1)   'Skipping the first column
                cnt = cnt + 1
                AddColumn(cnt, headers1(0, j), headers1(1, j), headers1(2, j), ApIn.ColHeader.GetUpperBound(0) + 2, sb)
            Next j


            ' One summary column per activity section, in $/ha. The "#,0" format gives 0 decimals.
            For j = 0 To cActSection.GetUpperBound(0)
                cnt = cnt + 1
                AddColumn(cnt, cActSection(j).Title, "($/ha)", "#,0", ApIn.ColHeader.GetUpperBound(0) + 2, sb)
            Next j

            For j = 0 To headers2.GetUpperBound(1)
                cnt = cnt + 1
                AddColumn(cnt, headers2(0, j), headers2(1, j), headers2(2, j), ApIn.ColHeader.GetUpperBound(0) + 2, sb)
            Next j
            groups = groups & "-" & cnt.ToString & ControlChars.Tab & "1" & vbCrLf

            groups = groups & "Product Categories" & ControlChars.Tab & (cnt + 1).ToString
            For j = 0 To headersProducts.GetUpperBound(1)
                cnt = cnt + 1
                AddColumn(cnt, headersProducts(0, j), headersProducts(1, j), headersProducts(2, j), ApIn.ColHeader.GetUpperBound(0) + 3, sb)
            Next j
            groups = groups & "-" & cnt.ToString & ControlChars.Tab & "1" & vbCrLf
            Dim tmpText As String = ""
            ' Each of the three passes writes every headersSens column under a mode prefix and
            ' opens its own group. The header id is U+4+m.
            For m = 0 To 2
                Select Case m
                    Case eSensitivityMode.IRR
                        tmpText = "IRR - "
                        groups = groups & "Sensitivity IRR" & ControlChars.Tab & (cnt + 1).ToString
                    Case eSensitivityMode.NPV
                        tmpText = "NPV - "
                        groups = groups & "Sensitivity NPV" & ControlChars.Tab & (cnt + 1).ToString
                    Case eSensitivityMode.SV
                        tmpText = "SV - "
                        groups = groups & "Sensitivity SV" & ControlChars.Tab & (cnt + 1).ToString
                End Select
                For j = 0 To headersSens.GetUpperBound(1)
                    cnt = cnt + 1
                    ' The pass with m = 2 always uses "(%)" units and two decimals, whatever
                    ' headersSens holds.
                    If m = 2 Then
                        AddColumn(cnt, tmpText & headersSens(0, j), "(%)", "0.00", ApIn.ColHeader.GetUpperBound(0) + 4 + m, sb)
                    Else
                        AddColumn(cnt, tmpText & headersSens(0, j), headersSens(1, j), headersSens(2, j), ApIn.ColHeader.GetUpperBound(0) + 4 + m, sb)
                    End If
                Next j
                groups = groups & "-" & cnt.ToString & ControlChars.Tab & "1" & vbCrLf
            Next m
        End If
        ' This is the number of report columns written before the application columns. It is 0
        ' when WithDravolor is False, and it is the offset applied to the group ranges below.
        DravolorColCount = cnt + 1
        ' Application columns are numbered on from the report columns. When WithDravolor is False
        ' they start at 0.
        For i = 0 To ApIn.Col.GetUpperBound(0)
            cnt = cnt + 1
            sb.Append(cnt.ToString)
            sb.Append(ControlChars.Tab)
            sb.Append(ApIn.Col(i).name)
            sb.Append(ControlChars.Tab)
            sb.Append(ApIn.Col(i).units)
            sb.Append(ControlChars.Tab)
            sb.Append(ApIn.Col(i).decPlaces.ToString("0"))
            sb.Append(ControlChars.Tab)
            sb.Append(ApIn.Col(i).desc)
            sb.Append(ControlChars.Tab)
            sb.Append(ApIn.Col(i).width.ToString("0"))
            sb.Append(ControlChars.Tab)
            sb.AppendLine(ApIn.Col(i).headerID.ToString("0"))
        Next i
        sb.AppendLine()


        sb.AppendLine("*GROUPS")
        sb.AppendLine("'Groups" & ControlChars.Tab & "Range" & ControlChars.Tab & "DontSort")
        ' "Current Table" is given the range -1. "All" spans ids 0 to the last column, so with no
        ' columns at all it reads "0--1".
        sb.AppendLine("Current Table" & ControlChars.Tab & "-1" & ControlChars.Tab & "1")
        sb.AppendLine("All" & ControlChars.Tab & "0-" & cnt.ToString("0") & ControlChars.Tab & "0")
        sb.Append(groups)
        ' Application groups are copied from index 2, so the first two ColGroup entries are never
        ' written.
        For i = 2 To ApIn.ColGroup.GetUpperBound(0)
            sb.Append(ApIn.ColGroup(i).name)
            sb.Append(ControlChars.Tab)
            ' A Range is a comma list of ids or "a-b" spans, counted from the first application
            ' column. Each number is shifted by DravolorColCount. For example, with 40 report
            ' columns, "3-5" becomes "43-45". "-1" is kept as it is, and a non-numeric single
            ' entry is copied unchanged.
            Dim Rng() As String = ApIn.ColGroup(i).Range.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
            For j = 0 To Rng.GetUpperBound(0)
                Rng(j) = Rng(j).Trim
                If Rng(j) <> "" Then
                    If Rng(j) = "-1" Then
                        sb.Append("-1")
                    Else
                        If Rng(j).Contains("-") Then
                            Dim rangeParts() As String = Rng(j).Split("-"c)
                            If IsNumeric(rangeParts(0)) = True Then
                                ' Each number goes through CDbl and then whole-number formatting
                                ' before the shift, so "2.6" counts as 3. A part that is not
                                ' numeric is left out, leaving only the dash, as in "x-5" becoming
                                ' "-" followed by the shifted 5.
                                sb.Append(DravolorColCount + CInt(CDbl(rangeParts(0)).ToString("0")))
                            End If
                            sb.Append("-")
                            If IsNumeric(rangeParts(1)) = True Then
                                sb.Append(DravolorColCount + CInt(CDbl(rangeParts(1)).ToString("0")))
                            End If
                        Else
                            If IsNumeric(Rng(j)) = True Then
                                sb.Append(DravolorColCount + CInt(CDbl(Rng(j)).ToString("0")))
                            Else
                                sb.Append(Rng(j))
                            End If
                        End If
                        ' A comma goes after every entry except the last one in the split list.
                        If j <> Rng.GetUpperBound(0) Then sb.Append(",")
                    End If
                End If
            Next j
            sb.Append(ControlChars.Tab)
            ' Every copied application group is written with DontSort set to 1.
            sb.Append("1")
            sb.AppendLine()
        Next i
        sb.AppendLine()

    End Sub
End Module
