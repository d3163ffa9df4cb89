' Draws the plotted series and the legend for one or more data sources onto a Graphics surface.
' DrawGraph clips to the plot area and counts bar series across all sources to size the bars. For
' each source and series it turns the series' theme string into a row filter, maps data rows to
' screen points with the axis scale and minimum, and draws lines, bars and point shapes.
' DrawLegend writes one row per series down the legend area and starts a new column when the area
' is full. Both read the form's Graph templates, CL layout, Fonts, Colours and AppInfo, and both
' dispose the pens, brushes and fonts they create.
Option Compare Text
Option Explicit On

Partial Public Class frmPLOTSY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws every series of every source in curDataSource into the CL.drw plot area. Axes(0) of a
    ''' template is the X axis, and a series' Y axis is Axes(YAxisID + 1).
    ''' </summary>
    Private Sub DrawGraph(ByRef gr As System.Drawing.Graphics, ByVal curDataSource() As clsDataSource)

        ' An empty array has upper bound -1. Returning here also protects the read of
        ' curDataSource(0) when BarWidth is set.
        If curDataSource.GetUpperBound(0) = -1 Then
            Exit Sub
        End If

        '== Setup Variables ==============================================================================================================

        Dim BarSeriesCount As Integer = -1
        ' Declared outside the loops, so a row that assigns no value (YColID of -1, or a graph
        ' type not handled below) keeps the value from the previous row or series.
        Dim curX As Double
        Dim curY As Double

        '== Setup Pens/brushes ===========================================================================================================

        Dim plnLines As New System.Drawing.Pen(System.Drawing.Color.Beige)
        ' These start-up colours are replaced: SetPen or SetBrush is given each object with the
        ' series settings before it draws.
        Dim pbrBars As New System.Drawing.SolidBrush(System.Drawing.Color.Beige)
        Dim pbrPoints As New System.Drawing.SolidBrush(System.Drawing.Color.Beige)
        Dim plnBoundaries As New System.Drawing.Pen(System.Drawing.Color.Black)

        '== Set the Clipping rectangle ===================================================================================================

        Dim drw As RectangleF
        ' Clipping to the plot rectangle cuts off lines, bars and shapes that fall outside the
        ' axis range.
        PosToRectF(CL.drw, drw)

        ' The region is kept in a variable so it can be disposed after ResetClip at the end.
        Dim reg As New Region(drw)
        gr.Clip = reg

        '== Set the Text format ==========================================================================================================

        Dim tfmt As New System.Drawing.StringFormat
        tfmt.Alignment = StringAlignment.Center
        tfmt.LineAlignment = StringAlignment.Center

        '== Calculate Total Number of Bar Series =========================================================================================

        Dim CurGraphBarCount, runid, serid As Integer : CurGraphBarCount = 0
        ' Counts bar series over every source and every series, including templates whose
        ' AppTypeID is -1 and which are skipped when drawing. BarWidth then shares 80% of one X
        ' unit among them. For example, with Axes(0).calcScale of 20 and two bar series, each bar
        ' is 8 wide. The other 20% is the gap, with 10% added on the left at bar.X.
        For runid = curDataSource.GetUpperBound(0) To 0 Step -1
            With Graph(curDataSource(runid).curGraphTemplateID)
                For serid = 0 To .SerThm.GetUpperBound(0)
                    If (.SerThm(serid).SeriesType And eSeriesType.Bar) = eSeriesType.Bar Then
                        CurGraphBarCount += 1
                    End If
                Next
            End With
        Next

        '== Calculate Bar Series width ===================================================================================================

        Dim BarWidth As Single = Graph(curDataSource(0).curGraphTemplateID).Axes(0).calcScale * 0.8 / CurGraphBarCount

        '== ThemeColID vars ==============================================================================================================

        Dim DisplayLogic As Integer
        ' DisplayLogic encodes the filter parsed from ThemeString: -1 means no filter, 1 an
        ' inclusive range, 2 one exact number, 3 a list of word indices in CompareValue, and -2 or
        ' -3 an unparsable theme that skips every row. Both are only reset for Normal series, so
        ' any other kind reuses the previous series' filter.
        Dim CompareValue() As Double = {}
        Dim CodeError As String

        '== Loop through each CurRun =====================================================================================================

        BarSeriesCount = CurGraphBarCount
        ' Sources are drawn from last to first, so source 0 is painted last and ends up on top of
        ' the others.
        For runid = curDataSource.GetUpperBound(0) To 0 Step -1
            With Graph(curDataSource(runid).curGraphTemplateID)
                ' Templates with no application type draw nothing, but their bar series were still
                ' counted into BarSeriesCount.
                If .AppTypeID = -1 Then Continue For

                '== Loop through each Series =========================================================================================

                For serid = 0 To .SerThm.GetUpperBound(0)

                    '== Extract series name (if necessary) ===========================================================================

                    If .SerThm(serid).SeriesKind = eSeriesKind.Normal Then

                        '== Default ======================================================================================================

                        If .SerThm(serid).ThemeString = "" Then
                            ' An empty theme string means every row is plotted.
                            DisplayLogic = -1

                            '== Range ========================================================================================================
                        ElseIf .SerThm(serid).ThemeString.Contains(" to ") Then
                            ' A range such as "5 to 10" becomes "5|10", which is split into a
                            ' lower bound in CompareValue(0) and an upper bound in
                            ' CompareValue(1). Any text after a second " to " is ignored.
                            ReDim CompareValue(1)
                            DisplayLogic = 1
                            Dim s As String = .SerThm(serid).ThemeString.Replace(" to ", "|")
                            Dim ss() As String = s.Split("|")
                            If IsNumeric(ss(0)) Then
                                CompareValue(0) = CDbl(ss(0))
                            Else
                                ' A non-numeric bound turns off all rows. If both bounds fail, the
                                ' upper-bound check runs later and leaves -3.
                                DisplayLogic = -2
                            End If
                            If IsNumeric(ss(1)) Then
                                CompareValue(1) = CDbl(ss(1))
                            Else
                                DisplayLogic = -3
                            End If
                        ElseIf IsNumeric(.SerThm(serid).ThemeString) Then

                            '== Number =======================================================================================================

                            ReDim CompareValue(0)
                            ' IsNumeric has already accepted the text. The Try only covers a CDbl
                            ' failure, and a failure makes the filter match the value 0.
                            DisplayLogic = 2
                            Try
                                CompareValue(0) = CDbl(.SerThm(serid).ThemeString)
                            Catch ex As Exception
                                CompareValue(0) = 0
                            End Try
                        Else

                            '== String =======================================================================================================

                            ReDim CompareValue(-1)
                            ' A word list is split on commas, semicolons and colons. Each trimmed
                            ' item is matched case-insensitively against the lookup words for
                            ' ThemeColID, and the index of the match is stored. For example, "Red;
                            ' Blue" against Words {"Blue","Green","Red"} gives CompareValue {2,
                            ' 0}. If no item matches, DisplayLogic stays -3 and no row is drawn.
                            DisplayLogic = -3
                            Dim ss() As String = .SerThm(serid).ThemeString.Split(","c, ";"c, ":"c)
                            For x As Integer = 0 To ss.Length - 1
                                Dim s = ss(x).Trim
                                ' The words come from the source's own AppTypeID, not the
                                ' template's. The theme column's data is compared with these word
                                ' indices, not with text.
                                For y As Integer = 0 To AppInfo(curDataSource(runid).AppTypeID).Lookup(.SerThm(serid).ThemeColID).Words.GetUpperBound(0)
                                    If String.Equals(AppInfo(curDataSource(runid).AppTypeID).Lookup(.SerThm(serid).ThemeColID).Words(y), s, StringComparison.OrdinalIgnoreCase) Then
                                        ReDim Preserve CompareValue(CompareValue.GetUpperBound(0) + 1)
                                        CompareValue(CompareValue.GetUpperBound(0)) = y
                                        DisplayLogic = 3
                                        Exit For
                                    End If
                                Next
                            Next
                        End If
                    End If

                    ' A YAxisID of -1 means the series has no Y axis. The series is skipped, with
                    ' no message, unless its axis exists with a non-zero scale and a positive
                    ' range, so the point maths below never uses a missing or flat axis.
                    If serid <> -1 AndAlso .SerThm(serid).YAxisID <> -1 Then
                        If .SerThm(serid).YAxisID + 1 <= .Axes.GetUpperBound(0) Then
                            If .Axes(.SerThm(serid).YAxisID + 1).calcScale <> 0 AndAlso (.Axes(.SerThm(serid).YAxisID + 1).calcMax - .Axes(.SerThm(serid).YAxisID + 1).calcMin) > 0 Then

                                '== Setup Series ====================================================================================
                                SetPen(.SerThm(serid).ColorID, .SerThm(serid).LineTypeID, cmbOverlayMode.SelectedIndex, runid, plnLines)

                                '== Extract data and convert to graph points ========================================================

                                Dim pts(curDataSource(runid).Data.GetUpperBound(1)) As PointF : Dim ptsid As Integer = -1
                                ' pts has one slot per data row (Data is indexed column, row).
                                ' ptsid counts the slots actually filled after filtering.
                                For dataRowId As Integer = 0 To curDataSource(runid).Data.GetUpperBound(1)

                                    ' In RecordID graphs each row sits in the middle of its unit
                                    ' slot (row 3 at x = 3.5), and the theme filter is not
                                    ' applied.
                                    Select Case .GraphType
                                        Case eGraphType.RecordID
                                            curX = dataRowId + 0.5
                                            If .SerThm(serid).YColID <> -1 Then
                                                curY = curDataSource(runid).Data(.SerThm(serid).YColID, dataRowId)
                                            End If
                                        Case eGraphType.LinearXAxis


                                            ' The Continue For statements in this Select skip to
                                            ' the next dataRowId, so filtered rows add no point.
                                            Select Case DisplayLogic
                                                Case 1 'Value Range
                                                    If .SerThm(serid).ThemeColID <> -1 Then
                                                        ' Both ends are inclusive: "5 to 10" keeps 5, 7.5
                                                        ' and 10 and drops 4.9.
                                                        If curDataSource(runid).Data(.SerThm(serid).ThemeColID, dataRowId) >= CompareValue(0) Then
                                                            If curDataSource(runid).Data(.SerThm(serid).ThemeColID, dataRowId) <= CompareValue(1) Then

                                                            Else
                                                                Continue For
                                                            End If
                                                        Else
                                                            Continue For
                                                        End If
                                                    Else
                                                        Continue For
                                                    End If
                                                Case 2 'Value
                                                    If .SerThm(serid).ThemeColID <> -1 Then
                                                        If curDataSource(runid).Data(.SerThm(serid).ThemeColID, dataRowId) <> CompareValue(0) Then
                                                            Continue For
                                                        End If
                                                    Else
                                                        Continue For
                                                    End If
                                                Case 3 'String
                                                    If .SerThm(serid).ThemeColID <> -1 Then
                                                        Dim tmpBool As Boolean = False
                                                        For y As Integer = 0 To CompareValue.GetUpperBound(0)
                                                            ' The data value must equal one of the stored word
                                                            ' indices exactly. Any match is enough.
                                                            If CompareValue(y) = curDataSource(runid).Data(.SerThm(serid).ThemeColID, dataRowId) Then
                                                                tmpBool = True
                                                            End If
                                                        Next
                                                        If tmpBool = False Then
                                                            Continue For
                                                        End If
                                                    Else
                                                        Continue For
                                                    End If
                                                ' No filter, so the row is kept. Case Else catches
                                                ' the -2 and -3 failures and drops every row.
                                                Case -1
                                                Case Else
                                                    Continue For
                                            End Select

                                            ' XAxisColID of -1 plots against the row index. A real
                                            ' column index plots against that column's values.
                                            If .XAxisColID = -1 Then
                                                curX = dataRowId
                                            ElseIf .XAxisColID = -2 Then

                                            Else
                                                curX = curDataSource(runid).Data(.XAxisColID, dataRowId)
                                            End If
                                            If .SerThm(serid).YColID <> -1 Then
                                                curY = curDataSource(runid).Data(.SerThm(serid).YColID, dataRowId)
                                            End If
                                    End Select

                                    ' Rows whose Y equals this fixed value get no point. The line
                                    ' then joins the points on either side of them.
                                    If curY <> -100000000.0 Then
                                        ptsid += 1
                                        ' Screen X is left + scale * (x - min). Screen Y is
                                        ' flipped so values grow upward: bottom - scale * (y -
                                        ' min). For example, drw.y 100, ht 400, scale 2, min 0 and
                                        ' y 50 give 500 - 100 = 400.
                                        pts(ptsid).X = CL.drw.x + .Axes(0).calcScale * (curX - .Axes(0).calcMin)
                                        pts(ptsid).Y = (CL.drw.y + CL.drw.ht) - .Axes(.SerThm(serid).YAxisID + 1).calcScale * (curY - .Axes(.SerThm(serid).YAxisID + 1).calcMin)
                                    End If
                                Next

                                '== Draw Series =====================================================================================

                                ReDim Preserve pts(ptsid)

                                'Line
                                If (.SerThm(serid).SeriesType And eSeriesType.Line) = eSeriesType.Line Then
                                    ' pts has been trimmed to the filled points (empty if none).
                                    ' DrawLines needs at least two points, which is ptsid of 1 or
                                    ' more.
                                    If ptsid >= 1 Then
                                        gr.DrawLines(plnLines, pts)
                                    End If
                                End If

                                'Bar
                                If (.SerThm(serid).SeriesType And eSeriesType.Bar) = eSeriesType.Bar AndAlso .GraphType = eGraphType.RecordID Then
                                    ' Bars are only drawn in RecordID graphs. BarSeriesCount
                                    ' counts down from the total, so the first bar series drawn
                                    ' (from the last source) is shifted furthest right. With 3 bar
                                    ' series the offsets are 2, 1 and 0 bar widths.
                                    BarSeriesCount -= 1
                                    If .SerThm(serid).YColID <> -1 Then
                                        SetBrush(.SerThm(serid).ColorID, cmbOverlayMode.SelectedIndex, runid, pbrBars)
                                        SetPen(.SerThm(serid).ShapeOutColorID, -2, cmbOverlayMode.SelectedIndex, runid, plnBoundaries)
                                        ' ZeroPos is the screen Y of the value 0 on this series'
                                        ' axis. Bars are measured from this baseline.
                                        Dim ZeroPos As Single = CL.drw.y + CL.drw.ht - .Axes(.SerThm(serid).YAxisID + 1).calcScale * (0 - .Axes(.SerThm(serid).YAxisID + 1).calcMin)

                                        ' Bars use every row, with no theme filter and no skip for
                                        ' the fixed Y value. curX is the plain row index, and the
                                        ' 0.1 slot margin and the series offset position each bar.
                                        ' For example, scale 20, min 0, row 3, second offset and
                                        ' width 8 give left + 60 + 2 + 8.
                                        For dataRowId As Integer = 0 To curDataSource(runid).Data.GetUpperBound(1)
                                            curX = dataRowId
                                            curY = curDataSource(runid).Data(.SerThm(serid).YColID, dataRowId)

                                            Dim bar As RectangleF
                                            bar.X = CL.drw.x + .Axes(0).calcScale * (curX - .Axes(0).calcMin) + .Axes(0).calcScale * 0.1
                                            ' Height is scale times the value, so positive values
                                            ' rise from ZeroPos. The same scale that maps points
                                            ' is used here, so bars and lines agree.
                                            bar.Height = .Axes(.SerThm(serid).YAxisID + 1).calcScale * curY
                                            bar.Y = ZeroPos - bar.Height
                                            bar.Width = BarWidth

                                            bar.X = bar.X + BarSeriesCount * bar.Width

                                            gr.FillRectangle(pbrBars, bar)
                                            gr.DrawRectangle(plnBoundaries, bar.X, bar.Y, bar.Width, bar.Height)
                                        Next
                                    End If
                                End If

                                'Points
                                If (.SerThm(serid).SeriesType And eSeriesType.Point) = eSeriesType.Point Then
                                    ' Point shapes are drawn at the filtered, converted points in
                                    ' pts. When the font bit is set, the brush and pen are not
                                    ' given the series colours here.
                                    If .SerThm(serid).ShapeType <> eShape.off Then
                                        If (.SerThm(serid).ShapeType And eShape.font) <> eShape.font Then
                                            SetBrush(.SerThm(serid).ColorID, cmbOverlayMode.SelectedIndex, runid, pbrPoints)
                                            SetPen(.SerThm(serid).ShapeOutColorID, -2, cmbOverlayMode.SelectedIndex, runid, plnBoundaries)
                                        End If

                                        Dim sz As Single = .SerThm(serid).ShapeSize
                                        ' sz acts as a radius: each ellipse's bounding box is 2 *
                                        ' sz wide and centred on the point.
                                        If (.SerThm(serid).ShapeType And eShape.circle) = eShape.circle Then
                                            'Draw Circle
                                            For ptsid = 0 To pts.GetUpperBound(0)
                                                If (.SerThm(serid).ShapeType And eShape.filled) = eShape.filled Then
                                                    gr.FillEllipse(pbrPoints, pts(ptsid).X - sz, pts(ptsid).Y - sz, sz * 2, sz * 2)
                                                End If
                                                If (.SerThm(serid).ShapeType And eShape.outline) = eShape.outline Then
                                                    gr.DrawEllipse(plnBoundaries, pts(ptsid).X - sz, pts(ptsid).Y - sz, sz * 2, sz * 2)
                                                End If
                                            Next
                                        Else
                                            'Draw polygon
                                            Dim Sh() As PointF = {}
                                            ' MakeShape fills Sh with vertex offsets around the
                                            ' origin. sh2 is one buffer reused for each point,
                                            ' translated to that point before drawing.
                                            MakeShape(sz, .SerThm(serid).ShapeType, Sh)
                                            Dim sh2(Sh.GetUpperBound(0)) As PointF
                                            For ptsid = 0 To pts.GetUpperBound(0)
                                                For shid As Integer = 0 To sh2.GetUpperBound(0)
                                                    sh2(shid).X = pts(ptsid).X + Sh(shid).X
                                                    sh2(shid).Y = pts(ptsid).Y + Sh(shid).Y
                                                Next
                                                ' If MakeShape returns no vertices, nothing is
                                                ' drawn.
                                                If sh2.Length > 0 Then
                                                    If (.SerThm(serid).ShapeType And eShape.filled) = eShape.filled Then
                                                        gr.FillPolygon(pbrPoints, sh2)
                                                    End If
                                                    If (.SerThm(serid).ShapeType And eShape.outline) = eShape.outline Then
                                                        gr.DrawPolygon(plnBoundaries, sh2)
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If

                Next serid
            End With
        Next runid

        '== Clean Up =====================================================================================================================

        tfmt.Dispose()
        ' The clip is reset before the region is disposed, so any later drawing on gr (such as the
        ' legend) is not limited to the plot area.
        gr.ResetClip()
        reg.Dispose()
        plnLines.Dispose()
        plnBoundaries.Dispose()
        pbrBars.Dispose()
        pbrPoints.Dispose()
    End Sub

    ''' <summary>
    ''' Writes one legend row per series: a line, bar and/or shape sample, then the series name,
    ''' with a title row before each source. The legend settings come from the first source's
    ''' template.
    ''' </summary>
    Private Sub DrawLegend(ByRef gr As System.Drawing.Graphics, ByVal CurRuns() As clsDataSource)

        '== Create Dummy Vars ============================================================================================================

        Dim SeriesCount As Integer : SeriesCount = -1
        ' CurRuns must hold at least one element, since element 0 is read before any check. The
        ' fonts, colours and type test all come from this template.
        With Graph(CurRuns(0).curGraphTemplateID)
            If .AppTypeID = -1 Then
                Exit Sub
            End If

            '== Create Pens/Brushes ======================================================================================================

            Dim pbrFill As New System.Drawing.SolidBrush(System.Drawing.Color.Beige)
            Dim plnBoundaries As New System.Drawing.Pen(System.Drawing.Color.Beige)
            Dim plnLines As New System.Drawing.Pen(System.Drawing.Color.Beige)
            Dim pbrPoints As New System.Drawing.SolidBrush(System.Drawing.Color.Beige)

            '== Calculate Font Sizes =====================================================================================================

            Dim LegendHt As Single
            ' Legend fonts are copies of the configured fonts, scaled by CL.txtscl.
            Dim LegendFnt As New System.Drawing.Font(Fonts(.LegendFontID).fnt.FontFamily, Fonts(.LegendFontID).fnt.Size * CL.txtscl, Fonts(.LegendFontID).fnt.Style)
            Dim LegendTitleFnt As New System.Drawing.Font(Fonts(.LegendTitleFontID).fnt.FontFamily, Fonts(.LegendTitleFontID).fnt.Size * CL.txtscl, Fonts(.LegendTitleFontID).fnt.Style)
            Dim LegendBrush As New System.Drawing.SolidBrush(Colours(.LegendColourID).colour)

            '== Set the Text format ======================================================================================================

            Dim tfmt As New System.Drawing.StringFormat
            tfmt.Alignment = StringAlignment.Near
            tfmt.LineAlignment = StringAlignment.Center

            '== Calculate Lengend Line Height ============================================================================================

            LegendHt = gr.MeasureString("A", LegendFnt).Height

            '== Begin Offset calculations ================================================================================================

            Dim x As Single = CL.lgd.y + LegendHt
            ' Despite their names, x holds the vertical position and y the horizontal one. Drawing
            ' starts one line below the legend's top and 100 units in from its left.
            Dim y As Single = CL.lgd.x + 100

            '== Loop through each CurRun =================================================================================================

            Dim runid, serid As Integer
            For runid = 0 To CurRuns.GetUpperBound(0)
                With Graph(CurRuns(runid).curGraphTemplateID)
                    '== Loop through each Series =============================================================================================
                    For serid = 0 To .SerThm.GetUpperBound(0)
                        '== Increment offset =================================================================================================
                        If x + LegendHt > CL.lgd.y + CL.lgd.ht Then
                            ' When the next row would pass the bottom of the legend, drawing
                            ' restarts near the top and moves 2500 units right into a new column.
                            x = CL.lgd.y + LegendHt + LegendHt
                            y = y + 2500
                        End If
                        ' Before each source's first series, the source's ToString is drawn as a
                        ' title one line height up, with a 50-unit gap above and below it.
                        If serid = 0 Then
                            x = x + LegendHt + 50
                            gr.DrawString(CurRuns(runid).ToString, LegendTitleFnt, LegendBrush, y, x - LegendHt, tfmt)
                            x = x + 50
                        End If
                        '== Draw Symbol and line =============================================================================================
                        If Not (.SerThm(serid).SeriesKind = eSeriesKind.Cluster And .GraphType = eGraphType.BarSeries) Then
                            If Not (Not ((.SerThm(serid).SeriesType And eSeriesType.Bar) = eSeriesType.Bar) And .GraphType = eGraphType.BarSeries) Then

                                '== Draw Lines =======================================================================================================

                                If (.SerThm(serid).SeriesType And eSeriesType.Line) = eSeriesType.Line Then
                                    SetPen(.SerThm(serid).ColorID, .SerThm(serid).LineTypeID, cmbOverlayMode.SelectedIndex, runid, plnLines)
                                    ' The samples share one row: the line spans y+100 to y+350,
                                    ' the bar y+150 to y+300, the shape is centred at y+225, and
                                    ' the text starts at y+400.
                                    gr.DrawLine(plnLines, y + 100, x, y + 350, x)
                                End If

                                '== Draw Bars ========================================================================================================

                                If (.SerThm(serid).SeriesType And eSeriesType.Bar) = eSeriesType.Bar Then
                                    SetBrush(.SerThm(serid).ColorID, cmbOverlayMode.SelectedIndex, runid, pbrFill)
                                    SetPen(.SerThm(serid).ShapeOutColorID, -2, cmbOverlayMode.SelectedIndex, runid, plnBoundaries)
                                    Dim bar As New RectangleF
                                    bar.X = y + 150
                                    bar.Y = x - LegendHt * 0.4
                                    bar.Width = 150
                                    bar.Height = LegendHt * 0.8
                                    gr.FillRectangle(pbrFill, bar)
                                    ' DrawRectangle is given an integer Rectangle, so the
                                    ' outline's position and size are rounded to whole units.
                                    Dim bar2 As New Rectangle(bar.Location.X, bar.Location.Y, bar.Size.Width, bar.Size.Height)
                                    gr.DrawRectangle(plnBoundaries, bar2)
                                End If

                                '== Draw Shapes ======================================================================================================

                                If (.SerThm(serid).SeriesType And eSeriesType.Point) = eSeriesType.Point Then
                                    SetBrush(.SerThm(serid).ColorID, cmbOverlayMode.SelectedIndex, runid, pbrPoints)
                                    SetPen(.SerThm(serid).ShapeOutColorID, -2, cmbOverlayMode.SelectedIndex, runid, plnBoundaries)
                                    Dim sz As Single = CSng(.SerThm(serid).ShapeSize)
                                    With .SerThm(serid)
                                        If (.ShapeType And eShape.circle) = eShape.circle Then
                                            'Draw Circle
                                            If (.ShapeType And eShape.filled) = eShape.filled Then
                                                ' As in DrawGraph, sz is the radius of a circle
                                                ' centred on the sample point (y + 225, x).
                                                gr.FillEllipse(pbrPoints, y + 225 - sz, x - sz, sz * 2, sz * 2)
                                            End If
                                            If (.ShapeType And eShape.outline) = eShape.outline Then
                                                gr.DrawEllipse(plnBoundaries, y + 225 - sz, x - sz, sz * 2, sz * 2)
                                            End If
                                        Else
                                            'Draw polygon
                                            Dim Sh() As PointF = {}
                                            ' The shape offsets from MakeShape are moved to the
                                            ' sample point.
                                            MakeShape(sz, .ShapeType, Sh)
                                            Dim sh2(Sh.GetUpperBound(0)) As PointF
                                            For shid As Integer = 0 To sh2.GetUpperBound(0)
                                                sh2(shid).X = y + 225 + Sh(shid).X
                                                sh2(shid).Y = x + Sh(shid).Y
                                            Next
                                            If sh2.Length > 0 Then
                                                If (.ShapeType And eShape.filled) = eShape.filled Then gr.FillPolygon(pbrPoints, sh2)
                                                If (.ShapeType And eShape.outline) = eShape.outline Then gr.DrawPolygon(plnBoundaries, sh2)
                                            End If
                                        End If
                                    End With
                                End If

                                '== Add Text =========================================================================================================

                                Dim SeriesName As String = UpdateSeriesName(Graph(CurRuns(runid).curGraphTemplateID), .SerThm(serid), runid)
                                ' A template with exactly one series shown for several sources is
                                ' labelled with the source's name instead, so the rows can be told
                                ' apart.
                                If .SerThm.GetUpperBound(0) = 0 And CurRuns.GetUpperBound(0) > 0 Then
                                    SeriesName = CurRuns(runid).ToString()
                                End If
                                gr.DrawString(SeriesName, LegendFnt, LegendBrush, y + 400, x, tfmt)
                                ' Each drawn row moves down one line height. Skipped series use no
                                ' space.
                                x = x + LegendHt
                            End If
                        End If
                    Next serid
                End With
            Next runid

            '== Clean Up =================================================================================================================

            tfmt.Dispose()
            ' Everything created in this method, fonts and the legend brush included, is disposed
            ' here.
            LegendFnt.Dispose()
            LegendTitleFnt.Dispose()
            LegendBrush.Dispose()
            plnLines.Dispose()
            plnBoundaries.Dispose()
            pbrFill.Dispose()
            pbrPoints.Dispose()
        End With
    End Sub

End Class
