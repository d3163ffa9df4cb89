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

    ''' <summary>
    ''' Draws repRows into a new bitmap b (one pixel per formScale report units), shows it in pic and
    ''' records every cell's text and place in hl for selection and copy. Cells are drawn as
    ''' PrintReport draws them: fill, text, border.
    ''' </summary>
    Friend Sub ReportToPic(ByRef b As Bitmap, ByRef g As Graphics, ByVal pic As PictureBox, ByVal back As Color, ByVal page As ePage, ByVal hl As clsHighlight)
        SetRowTops()
        If repTabs Is Nothing Then SetupReport()
        Dim width As Integer = 0, height As Integer = 0
        For Each t As clsRepTabs In repTabs
            If t.Left.GetUpperBound(0) > -1 Then width = Math.Max(width, t.Left(t.Left.GetUpperBound(0)) + t.Width(t.Width.GetUpperBound(0)))
        Next
        If repRows.GetUpperBound(0) > -1 Then height = repRows(repRows.GetUpperBound(0)).Top + repRows(repRows.GetUpperBound(0)).Height

        ' The old bitmap may still be shown by another page's picture, so it is left to the GC.
        g?.Dispose()
        b = New Bitmap(width \ formScale + 1, height \ formScale + 1)
        g = Graphics.FromImage(b)
        g.Clear(back)
        hl.ClearHighlight()
        For Each r As clsRepRow In repRows
            Dim tabs As clsRepTabs = repTabs(r.TabsID)
            Dim last As Integer = Math.Min(r.Text.GetUpperBound(0), tabs.Width.GetUpperBound(0))
            For j As Integer = 0 To last
                Dim rec As New Rectangle(tabs.Left(j) \ formScale, r.Top \ formScale, tabs.Width(j) \ formScale, r.Height \ formScale)
                With repCell(r.RepCellID(j))
                    ' A Linear fill has no screen brush; its print colour is used.
                    If .FillBrushID <> -1 Then
                        Dim fill As Brush = cBrush(.FillBrushID).B
                        If fill Is Nothing Then fill = cBrush(.FillBrushID).printB
                        g.FillRectangle(fill, rec)
                    End If
                    If r.Text(j) <> "" Then g.DrawString(r.Text(j), cFont(.FontID).F, cBrush(.FontBrushID).B, rec, .HAlign)
                    If .BorderPenID <> -1 Then g.DrawRectangle(cPen(.BorderPenID).P, rec)
                End With
                If j = last Then
                    hl.AddHighlight(tabs.Left(j), r.Top, tabs.Width(j), r.Height, r.Text(j), eDelimiter.Row)
                Else
                    hl.AddHighlight(tabs.Left(j), r.Top, tabs.Width(j), r.Height, r.Text(j), eDelimiter.Column)
                End If
            Next
        Next
        hl.redimHighlight()
        pic.Size = b.Size
        pic.Image = b
    End Sub

    ''' <summary>
    ''' The report as text: cells split by tabs (or commas, quoted where needed, for CSV), one row a
    ''' line. It holds the same cells, in the same way, as a copy of the shown report.
    ''' </summary>
    Friend Function ReportToText(ByVal csv As Boolean) As String
        SetRowTops()
        Dim sb As New System.Text.StringBuilder
        Dim sep As String = vbTab
        If csv Then sep = ","
        For Each r As clsRepRow In repRows
            Dim last As Integer = Math.Min(r.Text.GetUpperBound(0), repTabs(r.TabsID).Width.GetUpperBound(0))
            For j As Integer = 0 To last
                Dim t As String = r.Text(j).Replace(vbNewLine, " ").Trim
                If csv AndAlso (t.Contains(",") Or t.Contains("""")) Then t = """" & t.Replace("""", """""") & """"
                sb.Append(t)
                If j < last Then sb.Append(sep)
            Next
            sb.Append(vbNewLine)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds repRows from a table: title, the lines under it (footers), a header row of each
    ''' column's name and units, one row per data row and the notes. The first columns come from the
    ''' text array rows (rows.GetUpperBound(0) + 1 of them), the rest from dat in the column's format;
    ''' NaN and infinity show as n/c. highlightRow (-1 for none) is drawn bold.
    ''' </summary>
    Friend Sub DataToReport(ByVal cols() As clsCol, ByVal dat(,) As Double, ByVal rows(,) As String, ByVal title As String, ByVal notes() As String, ByVal footers() As String, ByVal highlightRow As Integer)
        SetupReport()
        Dim widths(cols.GetUpperBound(0)) As Integer
        Dim header As String = "", lines As Integer = 1
        For c As Integer = 0 To cols.GetUpperBound(0)
            widths(c) = cols(c).Width
            Dim h As String = cols(c).Name
            If cols(c).Units <> "" Then h &= vbCrLf & cols(c).Units
            lines = Math.Max(lines, h.Split(vbLf).Length)
            If c > 0 Then header &= vbTab
            header &= h
        Next
        ReDim Preserve repTabs(repTabs.GetUpperBound(0) + 1)
        repTabs(repTabs.GetUpperBound(0)) = New clsRepTabs(widths)
        Dim tabID As Integer = repTabs.GetUpperBound(0)

        ReDim repRows(-1)
        AddRow(New clsRepRow(title, 400, 0, -1, {1}))
        For Each f As String In footers
            AddRow(New clsRepRow(f, 200, 0, -1, {0}))
        Next
        ' One spare line lets long names wrap.
        AddRow(New clsRepRow(header, 200 * (lines + 1), tabID, -1, {5}))
        For r As Integer = 0 To rows.GetUpperBound(1)
            Dim cells(cols.GetUpperBound(0)) As String
            For c As Integer = 0 To cols.GetUpperBound(0)
                If c <= rows.GetUpperBound(0) Then
                    cells(c) = rows(c, r)
                ElseIf Double.IsNaN(dat(c, r)) Or Double.IsInfinity(dat(c, r)) Then
                    cells(c) = "n/c"
                Else
                    cells(c) = dat(c, r).ToString(cols(c).format)
                End If
            Next
            If r = highlightRow Then
                AddRow(New clsRepRow(cells, 200, tabID, -1, {13, 12}))
            Else
                AddRow(New clsRepRow(cells, 200, tabID, -1, {6, 3}))
            End If
        Next
        AddRow(New clsRepRow("", 200, 0, -1, Nothing))
        For Each n As String In notes
            AddRow(New clsRepRow(n, 200, 0, -1, {0}))
        Next
        SetRowTops()
    End Sub

    Friend Sub AddRow(ByVal r As clsRepRow)
        ReDim Preserve repRows(repRows.GetUpperBound(0) + 1)
        repRows(repRows.GetUpperBound(0)) = r
    End Sub

    ''' <summary>
    ''' Drops the unused rows at the end of repRows (the report builders size it at 500) and sets
    ''' each row's Top, which printing, the PDF and the picture place rows by.
    ''' </summary>
    Private Sub SetRowTops()
        If repRows Is Nothing Then repRows = {}
        Dim n As Integer = -1, top As Integer = 0
        Do While n < repRows.GetUpperBound(0) AndAlso repRows(n + 1) IsNot Nothing
            n += 1
            repRows(n).Top = top
            top += repRows(n).Height
        Loop
        ReDim Preserve repRows(n)
    End Sub

    ''' <summary>
    ''' Updates the selection of hl for the mode and paints it over a copy of b into hl.bSel, which
    ''' the caller shows. SelectText takes whole rows between the two points, SelectTable a box.
    ''' </summary>
    Friend Sub HighlightReport(ByVal hl As clsHighlight, ByVal b As Bitmap, ByVal mode As eHighLight)
        If b Is Nothing Then Exit Sub
        Select Case mode
            Case eHighLight.SelectText : hl.SelectReport(True)
            Case eHighLight.SelectTable : hl.SelectReport(False)
            Case eHighLight.SelectAll : hl.SelectAll()
            Case eHighLight.SelectNone : hl.SelectNone()
        End Select
        If hl.bSel Is Nothing OrElse hl.bSel.Size <> b.Size Then
            hl.bSel = New Bitmap(b.Width, b.Height)
            hl.gSel = Graphics.FromImage(hl.bSel)
        End If
        hl.gSel.DrawImage(b, 0, 0, b.Width, b.Height)
        Using br As New SolidBrush(Color.FromArgb(90, SystemColors.Highlight))
            For i As Integer = 0 To hl.repHighlight.GetUpperBound(0)
                With hl.repHighlight(i)
                    If .Selected = eSel.toselected Then .Selected = eSel.selected
                    If .Selected = eSel.backtonone Then .Selected = eSel.none
                    If .Selected = eSel.selected Then hl.gSel.FillRectangle(br, .x, .y, .right - .x, .bottom - .y)
                End With
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Fills the column headers (name, units, format) of the Results columns (headers1 before the
    ''' activity sections, headers2 after them), the product columns, the Plotsy basic columns and
    ''' the 11 sensitivity cases in the order CalcResults, CalcSensitivity and ToPlotsy fill them.
    ''' </summary>
    Friend Sub setupColHeaders3(ByVal x As Object)
        headers1 = ToHeaders({"Age", "(yrs)", "0", "Height", "(m)", "0.0", "Merch. Volume", "(m³/ha)", "0.0",
            "CT Benefits", "($/ha)", "#,0", "Final Harvest Benefits", "($/ha)", "#,0", "Total Merch. Volume", "(m³/ha)", "0.0",
            "CT Volume", "(m³/ha)", "0.0", "MAI", "(m³/ha/yr)", "0.00", "PAI", "(m³/ha/yr)", "0.00"})
        headers2 = ToHeaders({"Discounted Benefits", "($/ha)", "#,0", "Discounted Costs", "($/ha)", "#,0", "NPV", "($/ha)", "#,0",
            "SV", "($/ha)", "#,0", "IRR*", "(%)", "0.00", "Benefit/Cost Ratio", "", "0.00"})
        Dim tail() As String = {"Total Harvest Benefits", "($/ha)", "#,0", "Lumber Recovery", "(bf/m³)", "0.0",
            "Average Full Costs", "($/m³)", "0.00", "Manufacturing Cost", "($/MBF)", "0.00"}
        Dim n As Integer = 3 * cProductCategory.Length
        Dim prod(n + tail.GetUpperBound(0)) As String
        For i As Integer = 0 To cProductCategory.GetUpperBound(0)
            prod(3 * i) = cProductCategory(i).Name & " Volume"
            prod(3 * i + 1) = "(" & cProductCategory(i).Units & "/ha)"
            prod(3 * i + 2) = cProductCategory(i).fmtString
        Next
        For i As Integer = 0 To tail.GetUpperBound(0)
            prod(n + i) = tail(i)
        Next
        headersProducts = ToHeaders(prod)
        headersBasic = ToHeaders({"Age", "(yrs)", "0", "Calendar Year", "", "0", "Height", "(m)", "0.0", "Gross Volume", "(m³/ha)", "0.0",
            "Merch. Volume", "(m³/ha)", "0.0", "Gross Volume/Tree", "(m³)", "0.000", "Merch. Volume/Tree", "(m³)", "0.000",
            "Gross Stems", "(/ha)", "0", "Merch. Stems", "(/ha)", "0", "LRF", "", "0.00"})
        headersSens = ToHeaders({"Base Case", "($/ha)", "#,0", "Discount Rate +1%", "($/ha)", "#,0", "Discount Rate -1%", "($/ha)", "#,0",
            "Regen. Costs +10%", "($/ha)", "#,0", "Regen. Costs -10%", "($/ha)", "#,0", "Mgmt. Costs +10%", "($/ha)", "#,0",
            "Mgmt. Costs -10%", "($/ha)", "#,0", "Harvest Costs +10%", "($/ha)", "#,0", "Harvest Costs -10%", "($/ha)", "#,0",
            "Product Values +10%", "($/ha)", "#,0", "Product Values -10%", "($/ha)", "#,0"})
    End Sub

    Private Function ToHeaders(ByVal triples() As String) As String(,)
        Dim h(2, triples.Length \ 3 - 1) As String
        For i As Integer = 0 To triples.GetUpperBound(0)
            h(i Mod 3, i \ 3) = triples(i)
        Next
        Return h
    End Function

    ''' <summary>
    ''' Writes the product values after row rw and returns the last row: the adjustment factor of
    ''' each product type, then for each harvest from the base age on its price, volume and value by
    ''' species and product, priced by ProductPrice as AddHarvest prices them (so each harvest's total is its
    ''' undiscounted benefit). On screen the factors and prices are hot spots (cBenefitHotSpot).
    ''' </summary>
    Friend Function DrawProducts(ByRef Eco As clsEconomics, ByRef Rgm As clsRegime, ByRef cCost() As clsCost, ByRef cHarv() As clsHarvest, ByRef cSet As clsDiscountAssumptions, ByVal rw As Integer, ByVal screen As Boolean) As Integer
        Dim hot As Integer = 3
        If screen Then hot = 11
        If screen Then ReDim cBenefitHotSpot(-1)
        With Rgm.cProductGroups(Eco.curProductID)
            Dim types() As Integer = {}
            For Each ps As clsProdSpec In .cProdSpec
                For Each st As clsSubType In ps.cSubType
                    If st.ProductTypeID = -1 Then Continue For
                    Dim listed As Boolean = False
                    For Each t As Integer In types
                        If t = st.ProductTypeID Then listed = True
                    Next
                    If Not listed Then
                        ReDim Preserve types(types.GetUpperBound(0) + 1)
                        types(types.GetUpperBound(0)) = st.ProductTypeID
                    End If
                Next
            Next

            rw += 1 : repRows(rw) = New clsRepRow("Benefits", 400, eLine.None, -1, {1})
            rw += 1 : repRows(rw) = New clsRepRow("Products:" & vbTab & .Name, 200, 3, -1, {2, 3})
            rw += 1 : repRows(rw) = New clsRepRow("", 200, eLine.None, -1, Nothing)
            rw += 1 : repRows(rw) = New clsRepRow("Product" & vbTab & "Adjustment Factor", 400, 3, -1, {4, 5})
            For Each t As Integer In types
                rw += 1 : repRows(rw) = New clsRepRow(cProductTypes(t).Name & vbTab & Eco.ProductAdjustments(t).ToString("0.00"), 200, 3, -1, {6, hot})
                If screen Then AddHotSpot(rw, 1, t, -1, -1)
            Next
            rw += 1 : repRows(rw) = New clsRepRow("", 200, eLine.None, -1, Nothing)

            Dim grand As Double = 0
            For h As Integer = 0 To cHarv.GetUpperBound(0)
                If cHarv(h).PeriodToBaseYear < 0 Then Continue For
                Dim hrvRow As Integer = cHarv(h).rowCur
                If cHarv(h).rowCTRemoval <> -1 Then hrvRow = cHarv(h).rowCTRemoval
                Dim inc As Double = (1.0 + cSet.RealPriceInc) ^ Math.Min(cSet.RealIncDuration, cHarv(h).PeriodToBaseYear)
                Dim title As String = "Commercial Thin"
                If h = cHarv.GetUpperBound(0) Then title = "Final Harvest"
                title &= " (" & cHarv(h).HarvYear.ToString("0.0") & " yrs)"
                rw += 1 : repRows(rw) = New clsRepRow(title & vbTab & "Product" & vbTab & "Price" & vbCrLf & "($/unit)" & vbTab & "Volume" & vbCrLf & "(units/ha)" & vbTab & "Value" & vbCrLf & "($/ha)", 400, 1, -1, {4, 5})
                Dim total As Double = 0
                For Each ps As clsProdSpec In .cProdSpec
                    For Each st As clsSubType In ps.cSubType
                        If st.ProductTypeID = -1 Or st.SubTypeID = -1 Then Continue For
                        Dim price As Double = ProductPrice(Eco, ps.SpeciesID, st.ProductTypeID, st.SubTypeID, cSet)
                        Dim value As Double = price * Eco.ProductAdjustments(st.ProductTypeID) * inc * st.dVolume(hrvRow)
                        total += value
                        Dim cell As Integer = hot
                        If screen And Eco.ProductOverrides(ps.SpeciesID, st.ProductTypeID, st.SubTypeID) <> 0 Then cell = 10
                        rw += 1 : repRows(rw) = New clsRepRow(cSpecies(ps.SpeciesID).name & vbTab & st.ProductType & ": " & st.SubType & " (" & st.ProductCategory.Units & ")" & vbTab &
                            price.ToString("0.00") & vbTab & st.dVolume(hrvRow).ToString(st.ProductCategory.fmtString) & vbTab & value.ToString("#,0"), 200, 1, -1, {6, 6, cell, 3})
                        If screen Then AddHotSpot(rw, 2, st.ProductTypeID, ps.SpeciesID, st.SubTypeID)
                    Next
                Next
                grand += total
                rw += 1 : repRows(rw) = New clsRepRow("Total" & vbTab & vbTab & vbTab & vbTab & total.ToString("#,0"), 200, 1, -1, {13, 12})
                rw += 1 : repRows(rw) = New clsRepRow("", 200, eLine.None, -1, Nothing)
            Next h
            rw += 1 : repRows(rw) = New clsRepRow("Total Undiscounted Benefits ($/ha):" & vbTab & grand.ToString("#,0"), 200, 3, -1, {2, 3})
            rw += 1 : repRows(rw) = New clsRepRow("(Values include the real price increase; prices are in constant " & ProgramYear.ToString("0000") & " dollars)", 200, eLine.None, -1, {0})
        End With
        SetRowTops()
        Return rw
    End Function

    ''' <summary>
    ''' Records cell "cell" of row rw as a benefit hot spot, in the picture's pixels (rows are drawn
    ''' top down from 0 by ReportToPic).
    ''' </summary>
    Private Sub AddHotSpot(ByVal rw As Integer, ByVal cell As Integer, ByVal prod As Integer, ByVal spec As Integer, ByVal subType As Integer)
        Dim top As Integer = 0
        For i As Integer = 0 To rw - 1
            top += repRows(i).Height
        Next
        With repTabs(repRows(rw).TabsID)
            AddBenefitHotSpot(New Rectangle(.Left(cell) \ formScale, top \ formScale, .Width(cell) \ formScale, repRows(rw).Height \ formScale), prod, spec, subType)
        End With
    End Sub

End Module
