' Renders the axis decorations, grid lines and bar-series bars of a plot onto a caller-supplied
' Graphics. Layout rectangles come from CL and styles from the shared Colours, Fonts and LineStyle
' tables. DrawAxis and DrawGrid map an axis value v to pixels as the drawing-area origin plus
' calcScale times (v minus calcMin), and vertical axes count upward from the bottom of CL.drw.
' DrawGraphSeriesBar styles each bar through SetBrush and SetPen, which fade or recolour the
' styling of later data sources according to the overlay mode. With Option Compare Text in force,
' plain string comparisons here ignore case.
Option Compare Text
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports System.Drawing.Drawing2D

Partial Public Class frmPLOTSY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one axis: its title, then major ticks with labels and minor ticks, stepping from
    ''' calcMin to calcMax by calcInc. AxisID 0 is the horizontal axis, 1 the left vertical axis and
    ''' 2 the right one, and only the first data source decides the graph template. It returns
    ''' without drawing when no template is chosen, the template has no application type, the axis
    ''' does not exist or its scale is zero. On return the Graphics carries a 1/CL.scale scale
    ''' transform.
    ''' </summary>
    Private Sub DrawAxis(ByRef gr As Graphics, ByVal AxisID As Integer, ByVal curDataSource() As clsDataSource, Optional ByVal ClearArea As Boolean = False)
        Dim curGraph As clsGraph
        Dim curAxis As clsAxis
        Dim strfmt As StringFormat
        Dim fnt As Font
        Dim b As SolidBrush
        Dim strText As String
        Dim cnt As Single
        Dim pn As Pen
        Dim pnm As Pen
        Dim fntLabel As Font
        Dim brlbl As SolidBrush
        Dim strlbl As String
        Dim Y1 As Single
        Dim Y2 As Single
        Dim LY1 As Single
        Dim LY2 As Single
        Dim YS As Single
        Dim Dbl As Double
        Dim dblMinor As Double
        Dim rec As RectangleF

        If curDataSource(0).curGraphTemplateID = -1 Then Exit Sub

        curGraph = Graph(curDataSource(0).curGraphTemplateID)
        If curGraph.AppTypeID = -1 Then Exit Sub
        If AxisID > curGraph.Axes.GetUpperBound(0) Then Exit Sub
        curAxis = curGraph.Axes(AxisID)
        If curAxis.calcScale = 0 Then Exit Sub
        ' Clearing paints over the whole axis band, so a redraw of this axis alone does not
        ' overlap older text.
        If ClearArea Then

            Select Case AxisID
                Case 0
                    PosToRectF(CL.ax, rec)
                Case 1
                    PosToRectF(CL.ay1, rec)
                Case 2
                    PosToRectF(CL.ay2, rec)
            End Select

            gr.FillRectangle(Brushes.WhiteSmoke, rec)
        End If
        strfmt = New StringFormat
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center
        fnt = New Font(Fonts(curAxis.TitleFontID).fnt.FontFamily, Fonts(curAxis.TitleFontID).fnt.Size * CL.txtscl, Fonts(curAxis.TitleFontID).fnt.Style)
        b = New SolidBrush(Colours(curAxis.TitleColourID).colour)
        strText = ""
        ' On a bar-series graph whose left-axis title holds a backslash after field substitution,
        ' that one title supplies two titles once the [Y1Unit] field is removed. The second
        ' backslash-separated part goes to the horizontal axis and the first part to the left
        ' axis.
        If Graph(curDataSource(0).curGraphTemplateID).GraphType = eGraphType.BarSeries AndAlso Graph(curDataSource(0).curGraphTemplateID).Axes.GetUpperBound(0) >= 1 _
                AndAlso UpdateGraphFields(Graph(curDataSource(0).curGraphTemplateID).Axes(1).TitleText, Graph(curDataSource(0).curGraphTemplateID)).Contains("\") Then
            strText = UpdateGraphFields(Graph(curDataSource(0).curGraphTemplateID).Axes(1).TitleText.Replace("[Y1Unit]", ""), Graph(curDataSource(0).curGraphTemplateID))
            ' In this case axis 2 is given the whole of the left axis's substituted title.
            If AxisID = 0 Then
                strText = strText.Split(CType("\", Char))(1).Trim
            ElseIf AxisID = 1 Then
                strText = strText.Split(CType("\", Char))(0).Trim
            End If
        Else
            strText = curAxis.TitleText
            strText = UpdateGraphFields(strText, Graph(curDataSource(0).curGraphTemplateID))
        End If
        ' Half the axis length in pixels, so the title is centred along the axis; e.g. calcMin 0,
        ' calcMax 50 and calcScale 4 give 100 pixels from the start.
        cnt = (curAxis.calcMax - curAxis.calcMin) / 2 * curAxis.calcScale
        Select Case AxisID
            Case 0
                gr.DrawString(strText, fnt, b, CL.ax.x + cnt, CL.ax.y + CL.ax.ht * 0.75F, strfmt)
            Case 1
                ' The origin moves to the title point, and the -90 degree rotation makes the text
                ' read bottom to top. The left title sits a quarter of the band's width in, and
                ' the right title three quarters in.
                gr.TranslateTransform(CL.ay1.x + CL.ay1.wd * 0.25F, CL.ay1.y + CL.ay1.ht - cnt)
                gr.RotateTransform(-90)
                gr.DrawString(strText, fnt, b, 0, 0, strfmt)
            Case 2
                gr.TranslateTransform(CL.ay2.x + CL.ay2.wd * 0.75F, CL.ay2.y + CL.ay2.ht - cnt)
                gr.RotateTransform(-90)
                gr.DrawString(strText, fnt, b, 0, 0, strfmt)
        End Select
        fnt.Dispose()
        b.Dispose()
        ' Resetting drops the title's translation and rotation, and also any transform the caller
        ' set, so ticks and labels are drawn in coordinates divided by CL.scale.
        gr.ResetTransform()
        gr.ScaleTransform(1 / CL.scale, 1 / CL.scale)
        pn = New Pen(Colours(curAxis.TicColourID).colour, LineStyle(curAxis.TicLineTypeID).Thickness)
        pn.DashStyle = LineStyle(curAxis.TicLineTypeID).LineTypeID
        pnm = New Pen(Colours(curAxis.TicMinorColourID).colour, LineStyle(curAxis.TicMinorLineTypeID).Thickness)
        pnm.DashStyle = LineStyle(curAxis.TicMinorLineTypeID).LineTypeID
        fntLabel = New Font(Fonts(curAxis.ScaleFontID).fnt.FontFamily, Fonts(curAxis.ScaleFontID).fnt.Size * CL.txtscl, Fonts(curAxis.ScaleFontID).fnt.Style)
        brlbl = New SolidBrush(Colours(curAxis.ScaleColourID).colour)
        strlbl = curAxis.calcFmt
        Select Case AxisID
            Case 0
                ' Major ticks straddle the band's top edge, from TicSizeRight above to TicSizeLeft
                ' below, and minor ticks are half as long on each side. Labels hang 20 units under
                ' the tick; e.g. ax.y 500, left 10, right 6 give a major tick from 494 to 510, a
                ' minor one from 497 to 505 and labels from 530.
                Y1 = CL.ax.y + curAxis.TicSizeLeft
                Y2 = Y1 - curAxis.TicSizeRight - curAxis.TicSizeLeft
                LY1 = CL.ax.y + curAxis.TicSizeLeft / 2
                LY2 = LY1 - curAxis.TicSizeLeft / 2 - curAxis.TicSizeRight / 2
                YS = Y1 + 20
                strfmt.LineAlignment = StringAlignment.Near
                strfmt.Alignment = StringAlignment.Center
            Case 1
                ' For vertical axes Y1, Y2, LY1, LY2 and YS hold x positions. The left axis ticks
                ' straddle the band's right edge, and its labels end 20 units left of the tick's
                ' inner end, right-aligned.
                Y1 = CL.ay1.x + CL.ay1.wd - curAxis.TicSizeLeft
                Y2 = Y1 + curAxis.TicSizeLeft + curAxis.TicSizeRight
                LY1 = CL.ay1.x + CL.ay1.wd - curAxis.TicSizeLeft / 2
                LY2 = LY1 + curAxis.TicSizeLeft / 2 + curAxis.TicSizeRight / 2
                YS = Y1 - 20
                strfmt.LineAlignment = StringAlignment.Center
                strfmt.Alignment = StringAlignment.Far
            Case 2
                ' The right axis ticks straddle the band's left edge, and its labels start 20
                ' units right of the tick's outer end, left-aligned.
                strfmt.LineAlignment = StringAlignment.Center
                strfmt.Alignment = StringAlignment.Near
                Y1 = CL.ay2.x - curAxis.TicSizeLeft
                Y2 = Y1 + curAxis.TicSizeLeft + curAxis.TicSizeRight
                LY1 = CL.ay2.x - curAxis.TicSizeLeft / 2
                LY2 = LY1 + curAxis.TicSizeLeft / 2 + curAxis.TicSizeRight / 2
                YS = Y2 + 20
        End Select

        ' A user ScaleFormat overrides the computed format. Formatting a sample number tests it,
        ' and a format that throws falls back to the empty format, which gives default number
        ' formatting.
        If curAxis.ScaleFormat <> "" Then strlbl = curAxis.ScaleFormat
        Try
            Dim str As String
            str = (1.1).ToString(strlbl)
        Catch ex As Exception
            strlbl = ""
        End Try

        Dbl = curAxis.calcMin
        dblMinor = 0
        ' A zero or negative increment would never reach calcMax, so no ticks are drawn then.
        If curAxis.calcInc > 0.0# Then
            Do While Dbl <= curAxis.calcMax
                If AxisID = 0 Then
                    gr.DrawLine(pn, CSng(CL.drw.x + curAxis.calcScale * (Dbl - curAxis.calcMin)), Y1, CSng(CL.drw.x + curAxis.calcScale * (Dbl - curAxis.calcMin)), Y2)
                    ' On scatter graphs the horizontal labels sit halfway between ticks, so none
                    ' is drawn after the last tick. The tick value must also be a valid row index
                    ' into the first source's data, whose second dimension holds rows.
                    If Graph(curDataSource(0).curGraphTemplateID).GraphType = eGraphType.Scatter Then
                        If Dbl <= curAxis.calcMax - curAxis.calcInc AndAlso Dbl <= curDataSource(0).Data.GetUpperBound(1) Then
                            ' With no x column the label is the row number itself; otherwise it is
                            ' that row's value in the x column.
                            If Graph(curDataSource(0).curGraphTemplateID).XAxisColID = -1 Then
                                gr.DrawString(CInt(Dbl).ToString(strlbl), fntLabel, brlbl, CL.drw.x + curAxis.calcScale * ((Dbl + curAxis.calcInc / 2) - curAxis.calcMin), YS, strfmt)
                            Else
                                gr.DrawString(curDataSource(0).Data(Graph(curDataSource(0).curGraphTemplateID).XAxisColID, CInt(Dbl)).ToString(strlbl), fntLabel, brlbl, CL.drw.x + curAxis.calcScale * ((Dbl + curAxis.calcInc / 2) - curAxis.calcMin), YS, strfmt)
                            End If
                        End If
                    ElseIf Graph(curDataSource(0).curGraphTemplateID).GraphType = eGraphType.BarSeries Then
                        ' Visible cluster series are counted in template order, and the one whose
                        ' count equals the tick value gets the label. E.g. with calcMin 0 and
                        ' calcInc 1, the tick at 2 is labelled with the third visible cluster
                        ' series; a non-integer tick value matches none.
                        Dim ser As Integer = -1
                        If Graph(curDataSource(0).curGraphTemplateID).Axes.GetUpperBound(0) >= 1 Then
                            Dim strunitshort As String = UpdateGraphFields(Graph(curDataSource(0).curGraphTemplateID).Axes(1).TitleText.Replace("[Y1Unit]", ""), Graph(curDataSource(0).curGraphTemplateID))
                            For SerX = 0 To Graph(curDataSource(0).curGraphTemplateID).SerThm.GetUpperBound(0)
                                If Graph(curDataSource(0).curGraphTemplateID).SerThm(SerX).SeriesKind = eSeriesKind.Cluster Then
                                    If (Graph(curDataSource(0).curGraphTemplateID).SerThm(SerX).SeriesType And eSeriesType.Visible) = eSeriesType.Visible Then
                                        ser = ser + 1
                                        If ser = Dbl Then
                                            Dim Title As String = ""
                                            Title = UpdateSeriesName(Graph(curDataSource(0).curGraphTemplateID), Graph(curDataSource(0).curGraphTemplateID).SerThm(SerX), 0)

                                            ' The left-axis title text is cut out of the series
                                            ' name, so the label shows only what differs between
                                            ' series.
                                            Title = Title.Replace(strunitshort, "")

                                            gr.DrawString(Title, fntLabel, brlbl, CL.drw.x + curAxis.calcScale * ((Dbl + curAxis.calcInc / 2) - curAxis.calcMin), YS, strfmt)
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Else
                        ' Other horizontal axes label each tick with its value divided by
                        ' ScaleDivisorCalc.
                        gr.DrawString((Dbl / curAxis.ScaleDivisorCalc).ToString(strlbl), fntLabel, brlbl, CL.drw.x + curAxis.calcScale * (Dbl - curAxis.calcMin), YS, strfmt)
                    End If
                Else
                    ' Vertical positions count up from the bottom of the drawing area, so calcMin
                    ' sits on its lower edge.
                    gr.DrawLine(pn, Y1, CSng(CL.drw.y + CL.drw.ht - curAxis.calcScale * (Dbl - curAxis.calcMin)), Y2, CSng(CL.drw.y + CL.drw.ht - curAxis.calcScale * (Dbl - curAxis.calcMin)))
                    gr.DrawString((Dbl / curAxis.ScaleDivisorCalc).ToString(strlbl), fntLabel, brlbl, YS, CL.drw.y + CL.drw.ht - curAxis.calcScale * (Dbl - curAxis.calcMin), strfmt)
                End If
                ' TicMinor is the number of sub-intervals per major step, so TicMinor-1 minor
                ' ticks fall inside each one; e.g. calcInc 10 and TicMinor 5 put them at +2, +4,
                ' +6 and +8. Minor ticks past calcMax, such as those after the last major tick,
                ' are skipped.
                If curAxis.TicMinor > 0 Then
                    Dim dMinor As Double
                    dblMinor = curAxis.calcInc / curAxis.TicMinor
                    Dim i As Integer
                    For i = 1 To curAxis.TicMinor - 1
                        dMinor = Dbl + (i * dblMinor)
                        If dMinor <= curAxis.calcMax Then
                            If AxisID = 0 Then
                                gr.DrawLine(pnm, CSng(CL.drw.x + curAxis.calcScale * (dMinor - curAxis.calcMin)), LY1, CSng(CL.drw.x + curAxis.calcScale * (dMinor - curAxis.calcMin)), LY2)
                            Else
                                gr.DrawLine(pnm, LY1, CSng(CL.drw.y + CL.drw.ht - curAxis.calcScale * (dMinor - curAxis.calcMin)), LY2, CSng(CL.drw.y + CL.drw.ht - curAxis.calcScale * (dMinor - curAxis.calcMin)))
                            End If
                        End If
                    Next
                End If
                Dbl = Dbl + curAxis.calcInc
            Loop
        End If
        fntLabel.Dispose()
        pn.Dispose()
        pnm.Dispose()
        brlbl.Dispose()
        strfmt.Dispose()

        curAxis = Nothing
        curGraph = Nothing

    End Sub
    ''' <summary>
    ''' Draws grid lines for one axis at each major increment, only when the axis has a positive
    ''' increment and GridOn is 1.
    ''' </summary>
    Private Sub DrawGrid(ByRef gr As Graphics, ByVal curGraph As clsGraph, ByVal AxisID As Integer)
        Dim p As Pen
        Dim X1 As Single
        Dim X2 As Single
        Dim Y1 As Single
        Dim Y2 As Single
        Dim curAxis As clsAxis

        With curGraph
            If .AppTypeID = -1 Then Exit Sub
            If AxisID > .Axes.GetUpperBound(0) Then Exit Sub
            curAxis = .Axes(AxisID)
            p = New Pen(Colours(curAxis.GridColourID).colour)
            p.Width = LineStyle(curAxis.GridLineTypeID).Thickness
            p.DashStyle = LineStyle(curAxis.GridLineTypeID).LineTypeID
            If curAxis.calcInc > 0.0# AndAlso curAxis.GridOn = 1 Then
                Dim Dbl As Double
                Dbl = curAxis.calcMin
                Do While Dbl <= curAxis.calcMax
                    ' Lines for the horizontal axis are vertical and rise from the bottom of the
                    ' drawing area.
                    If AxisID = 0 Then
                        X1 = CL.drw.x + curAxis.calcScale * (Dbl - curAxis.calcMin)
                        X2 = X1
                        Y2 = CL.drw.y + CL.drw.ht
                        Dim y1Ht As Single = 0
                        Dim y2Ht As Single = 0
                        ' Vertical lines rise as high as the taller of the two y-axis extents in
                        ' pixels. An axis whose scale is NaN, or a missing right axis, counts as
                        ' zero height.
                        If Not Double.IsNaN(curGraph.Axes(1).calcScale) Then y1Ht = CSng(curGraph.Axes(1).calcScale * (curGraph.Axes(1).calcMax - curGraph.Axes(1).calcMin))
                        If curGraph.Axes.GetUpperBound(0) > 1 AndAlso Not Double.IsNaN(curGraph.Axes(2).calcScale) Then y2Ht = CSng(curGraph.Axes(2).calcScale * (curGraph.Axes(2).calcMax - curGraph.Axes(2).calcMin))
                        Y1 = Y2 - Math.Max(y1Ht, y2Ht)
                    Else
                        ' Horizontal lines start at the left of the drawing area and run the pixel
                        ' length of the horizontal axis, which is calcScale times its range.
                        X1 = CL.drw.x
                        Y1 = CL.drw.y + CL.drw.ht - curAxis.calcScale * (Dbl - curAxis.calcMin)
                        X2 = X1 + CSng(curGraph.Axes(0).calcScale * (curGraph.Axes(0).calcMax - curGraph.Axes(0).calcMin))
                        Y2 = Y1
                    End If
                    gr.DrawLine(p, X1, Y1, X2, Y2)
                    Dbl = Dbl + curAxis.calcInc
                Loop
            End If
            p.Dispose()
            curAxis = Nothing
        End With
    End Sub
    ''' <summary>
    ''' Replaces br with a new solid brush, so the caller's brush must exist on entry, and the old
    ''' one is disposed here. Overlay mode 1 takes the colour named Line followed by the one-based
    ''' data source number, and mode 2 keeps the series colour. Any other mode, or a disabled
    ''' overlay selector, keeps the colour for the first data source and fades it for the rest.
    ''' </summary>
    Private Sub SetBrush(ByVal ColorID As Integer, ByVal OverlayMethod As Integer, ByVal DataSourceID As Integer, ByRef br As SolidBrush)
        br.Dispose()
        br = New SolidBrush(Colours(ColorID).colour)
        If Not (Me.cmbOverlayMode.Enabled) Then OverlayMethod = 0
        Select Case OverlayMethod
            Case 1  'Color
                br.Color = Colours(LookupColourID("Line" & (DataSourceID + 1).ToString("0"))).colour
            Case 2  'Color and shade

            Case Else

                If DataSourceID <> 0 Then
                    ' Each channel becomes a quarter of its value plus 192, a pale tint in the
                    ' range 192 to 255; e.g. red 255,0,0 becomes 255,192,192.
                    br.Color = Color.FromArgb(255, br.Color.R \ 4 + 192, br.Color.G \ 4 + 192, br.Color.B \ 4 + 192)
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Restyles an existing pen in place. A LineTypeID of -2 marks a bounding-box outline: 10 wide
    ''' and solid, black, or light grey for later data sources in overlay mode 0, and ColorID is not
    ''' used. Otherwise the pen takes the series colour and line style and the overlay rules of
    ''' SetBrush. The exception is mode 2, which keeps the colour and takes the width and dash style
    ''' named Line plus the source number.
    ''' </summary>
    Private Sub SetPen(ByVal ColorID As Integer, ByVal LineTypeID As Integer, ByVal OverlayMethod As Integer, ByVal DataSourceID As Integer, ByRef curpen As Pen)

        If Not (Me.cmbOverlayMode.Enabled) Then OverlayMethod = 0
        If LineTypeID = -2 Then
            'Bounding box
            curpen.Width = 10
            curpen.DashStyle = DashStyle.Solid
            If OverlayMethod = 0 And DataSourceID <> 0 Then
                curpen.Color = Color.LightGray
            Else
                curpen.Color = Color.Black
            End If
        Else
            curpen.Color = Colours(ColorID).colour
            curpen.Width = LineStyle(LineTypeID).Thickness
            curpen.DashStyle = LineStyle(LineTypeID).LineTypeID
            Select Case OverlayMethod
                Case 1  'Color
                    curpen.Color = Colours(LookupColourID("Line" & (DataSourceID + 1).ToString("0"))).colour
                Case 2  'Color and shade
                    Dim XLS As Integer = LookupLineStyleID("Line" & (DataSourceID + 1).ToString("0"))
                    curpen.Width = LineStyle(XLS).Thickness
                    curpen.DashStyle = LineStyle(XLS).LineTypeID
                Case Else
                    If DataSourceID <> 0 Then
                        curpen.Color = Color.FromArgb(255, curpen.Color.R \ 4 + 192, curpen.Color.G \ 4 + 192, curpen.Color.B \ 4 + 192)
                    End If
            End Select
        End If
        curpen.MiterLimit = curpen.Width * 1.25
        curpen.LineJoin = LineJoin.Round
    End Sub
    ''' <summary>
    ''' Draws the bars of a bar-series graph for every data source, clipped to the drawing area. The
    ''' template's series are split into cluster series and bar series, and each bar series names a
    ''' value of its theme column. Each bar's height is a cluster series' y column in the first row
    ''' that holds that value. Bars of all data sources share 80 percent of one horizontal unit,
    ''' placed side by side.
    ''' </summary>
    Private Sub DrawGraphSeriesBar(ByRef gr As Graphics, ByVal curDataSource() As clsDataSource)
        Dim pc As Pen
        Dim bc As SolidBrush
        Dim br As SolidBrush
        Dim pb As Pen
        Dim XData As Double
        Dim YData As Double
        Dim r As RectangleF
        Dim rct As Region
        Dim strfmt As StringFormat
        Dim X As Integer
        Dim y As Integer
        Dim XClustSer() As Integer
        Dim XBarSer() As Integer
        Dim SerBarXT As Single
        Dim NoSeriesX As Integer
        Dim sx As Integer
        Dim sy As Integer
        Dim ser2DCol() As Double
        Dim Ser As Integer
        Dim v() As String
        Dim ex As Exception
        Dim vstr() As String
        Dim sb As String
        Dim vint As Integer
        Dim Y1 As Single
        Dim RX As RectangleF

        ' An empty data source array ends the method here, before index 0 is read.
        If curDataSource.GetUpperBound(0) = -1 Then Exit Sub
        If curDataSource(0).curGraphTemplateID = -1 Then Exit Sub

        Dim curGraph As clsGraph = Graph(curDataSource(0).curGraphTemplateID)

        'Stacked bar
        pc = New Pen(Color.Beige)
        bc = New SolidBrush(Color.Beige)
        br = New SolidBrush(Color.Beige)
        pb = New Pen(Color.Black)

        'Clip to drawing area
        PosToRectF(CL.drw, r)
        rct = New Region(r)
        gr.Clip = rct

        strfmt = New StringFormat
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center

        'Calc no series of bar type
        ReDim XClustSer(-1)
        ReDim XBarSer(-1)
        For X = 0 To curGraph.SerThm.GetUpperBound(0)
            If curGraph.SerThm(X).SeriesKind = eSeriesKind.Cluster Then
                ReDim Preserve XClustSer(XClustSer.GetUpperBound(0) + 1)
                XClustSer(XClustSer.GetUpperBound(0)) = X
            ElseIf curGraph.SerThm(X).SeriesKind = eSeriesKind.Bar Then
                ReDim Preserve XBarSer(XBarSer.GetUpperBound(0) + 1)
                XBarSer(XBarSer.GetUpperBound(0)) = X
            End If
        Next
        If XClustSer.GetUpperBound(0) = -1 Then ReDim XClustSer(0) : XClustSer(0) = -1
        If XBarSer.GetUpperBound(0) = -1 Then ReDim XBarSer(0) : XBarSer(0) = -1

        SerBarXT = 0
        NoSeriesX = 0
        ' This counts the entries with the -1 entry included, so a template with no bar series
        ' counts as one.
        For sx = 0 To XBarSer.GetUpperBound(0)
            NoSeriesX = NoSeriesX + 1
        Next
        ' Bar width is 80 percent of one horizontal unit split among all bars of all sources; e.g.
        ' calcScale 100, two bar series and three sources give 80/6, about 13.3 pixels.
        If NoSeriesX > 0 Then
            NoSeriesX = NoSeriesX * (curDataSource.GetUpperBound(0) + 1)
            SerBarXT = curGraph.Axes(0).calcScale * (0.8) / NoSeriesX
        End If

        For y = 0 To curDataSource.GetUpperBound(0)
            ReDim ser2DCol(-1)
            For sy = 0 To XBarSer.GetUpperBound(0)
                For sx = 0 To XClustSer.GetUpperBound(0)
                    ReDim ser2DCol(-1)
                    If XBarSer(sy) <> -1 Then
                        Ser = XBarSer(sy)
                        ' The theme string gives the bar's theme values: "a to b" gives two, and a
                        ' number gives one. Any other string is split at commas, semicolons or
                        ' colons, and each word gives its index in the lookup word list of the
                        ' theme column for this source's application type.
                        If curGraph.SerThm(Ser).ThemeString.Contains(" to ") Then
                            ReDim ser2DCol(1)
                            v = curGraph.SerThm(Ser).ThemeString.Replace(" to ", "|").Split(CType("|", Char))
                            If IsNumeric(v(0)) Then ser2DCol(0) = CDbl(v(0))
                            If IsNumeric(v(1)) Then ser2DCol(1) = CDbl(v(1))
                        Else
                            If IsNumeric(curGraph.SerThm(Ser).ThemeString) Then
                                ReDim ser2DCol(0)
                                Try
                                    ser2DCol(0) = CDbl(curGraph.SerThm(Ser).ThemeString)
                                Catch ex
                                    ser2DCol(0) = 0
                                End Try
                            Else
                                vstr = curGraph.SerThm(Ser).ThemeString.Split(CType(",;:", Char()))
                                If curGraph.defThemeColID <> -1 Then


                                    For Each sb In vstr
                                        For vint = 0 To AppInfo(curDataSource(y).AppTypeID).Lookup(curGraph.defThemeColID).Words.GetUpperBound(0)
                                            ' Under Option Compare Text this match ignores case,
                                            ' and only the first matching index of each word is
                                            ' kept.
                                            If AppInfo(curDataSource(y).AppTypeID).Lookup(curGraph.defThemeColID).Words(vint) = sb Then
                                                ReDim Preserve ser2DCol(ser2DCol.GetUpperBound(0) + 1)
                                                ser2DCol(ser2DCol.GetUpperBound(0)) = vint
                                                Exit For
                                            End If
                                        Next
                                    Next
                                End If
                            End If
                        End If
                    Else
                        Ser = XClustSer(sx)
                    End If
                    If Ser <> -1 Then
                        ' A cluster series takes part only if its YAxisID is at least 0, YAxisID+1
                        ' is an existing axis, and the axis at YAxisID has a nonzero scale and a
                        ' positive range. The -1 entry that stands for no cluster series always
                        ' passes.
                        If XClustSer(sx) = -1 OrElse (curGraph.SerThm(XClustSer(sx)).YAxisID >= 0 AndAlso curGraph.SerThm(XClustSer(sx)).YAxisID + 1 <= curGraph.Axes.GetUpperBound(0) AndAlso curGraph.Axes(curGraph.SerThm(XClustSer(sx)).YAxisID).calcScale <> 0 AndAlso curGraph.Axes(curGraph.SerThm(XClustSer(sx)).YAxisID).calcMax - curGraph.Axes(curGraph.SerThm(XClustSer(sx)).YAxisID).calcMin > 0) Then

                            If curGraph.GraphType = eGraphType.BarSeries Then


                                If XBarSer(sy) <> -1 Then

                                    ' Y1 is the pixel row of value zero on the y axis numbered
                                    ' YAxisID+1, and bars grow upward from it.
                                    Y1 = CL.drw.y + CL.drw.ht - CSng(curGraph.Axes(curGraph.SerThm(sx).YAxisID + 1).calcScale * (0 - curGraph.Axes(curGraph.SerThm(sx).YAxisID + 1).calcMin))

                                    'Get matching row
                                    Dim RowM As Integer = -1
                                    ' The row used is the first whose theme column equals the bar
                                    ' series' numeric theme string. A non-numeric theme string
                                    ' finds no row, so no bar is drawn.
                                    For Row As Integer = 0 To curDataSource(y).Data.GetUpperBound(1)
                                        If IsNumeric(curGraph.SerThm(XBarSer(sy)).ThemeString) AndAlso curDataSource(y).Data(curGraph.SerThm(XBarSer(sy)).ThemeColID, Row) = CDbl(curGraph.SerThm(XBarSer(sy)).ThemeString) Then
                                            RowM = Row
                                            Exit For
                                        End If
                                    Next

                                    ' A bar needs both a matching row and a y column; otherwise it
                                    ' is skipped.
                                    If RowM <> -1 And curGraph.SerThm(sx).YColID <> -1 Then


                                        SetBrush(curGraph.SerThm(XBarSer(sy)).ColorID, Me.cmbOverlayMode.SelectedIndex, y, br)
                                        ' With line type -2 the outline is the wide bounding-box
                                        ' pen, so the series' outline colour is not applied.
                                        SetPen(curGraph.SerThm(XBarSer(sy)).ShapeOutColorID, -2, Me.cmbOverlayMode.SelectedIndex, y, pb)


                                        XData = sx
                                        YData = curDataSource(y).Data(curGraph.SerThm(sx).YColID, RowM)

                                        ' The bar starts 0.1 unit past the cluster's position on
                                        ' the horizontal axis, leaving 0.1 unit on each side of
                                        ' the 0.8 unit the bars fill.
                                        RX.X = CL.drw.x + CSng(curGraph.Axes(0).calcScale * (XData - curGraph.Axes(0).calcMin) + curGraph.Axes(0).calcScale * 0.1)
                                        RX.Height = CSng(curGraph.Axes(curGraph.SerThm(sx).YAxisID + 1).calcScale * YData)
                                        RX.Y = Y1 - RX.Height
                                        RX.Width = SerBarXT
                                        ' Shifting by sy bar widths, then by y times the
                                        ' bar-series count in widths, gives each source its own
                                        ' block of bars. E.g. width 13.3 with two bar series puts
                                        ' source 1, series 1 at 13.3 plus 26.7, 40 pixels along,
                                        ' plus sx times the source count.
                                        RX.X = RX.X + (sx * curDataSource.GetLength(0) + sy * RX.Width)
                                        RX.X = RX.X + (y * (XBarSer.GetUpperBound(0) + 1)) * SerBarXT

                                        gr.FillRectangle(br, RX)
                                        ' The outline is drawn after the fill so it stays visible
                                        ' over the bar's edge.
                                        gr.DrawRectangle(pb, RX.X, RX.Y, RX.Width, RX.Height)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        Next

        strfmt.Dispose()
        ' The clip set at the start is removed, so later drawing on the same Graphics is not
        ' limited to the drawing area.
        gr.ResetClip()
        rct.Dispose()
        pc.Dispose()
        pb.Dispose()
        bc.Dispose()
        br.Dispose()

        curGraph = Nothing
    End Sub
End Class
