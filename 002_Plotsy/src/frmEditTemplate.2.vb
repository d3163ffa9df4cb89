' Edits one graph template held in edtGraph and keeps the drawn pages in step with each change.
' Setup runs first: it groups the colour, font and line-style combos into arrays, fills them from
' the shared Colours, Fonts and LineStyle tables, and binds the graph-type and series-type lists.
' EditGraph and EditAxes then copy edtGraph and the chosen axis into the controls, picking
' colours, fonts and line styles by their text, so Setup must have filled those lists beforehand.
' While the controls are being filled, tbsEditGraph is hidden. Every change handler exits while it
' is hidden; otherwise it writes the new value straight into edtGraph and calls a redraw or layout
' routine. Option Compare Text makes this file's string tests case-insensitive, including the
' scale-format match and the empty-path test.
Option Compare Text

Partial Public Class frmEditTemplate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' OK and Cancel share this handler and both only close the form. Nothing is rolled back here,
    ''' because each change handler has already written its value into edtGraph.
    ''' </summary>
    Private Sub cmdOkCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click, cmdOk.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Gathers related combos into arrays so that UpdateLineStyles, UpdateFonts and UpdateColors
    ''' can fill them in loops. It must run before EditGraph or EditAxes, which select entries with
    ''' FindStringExact and get -1 on a list that is still empty.
    ''' </summary>
    Friend Sub Setup()


        ' Five slots, 0 to 4, one for each colour combo in the order below. UpdateColors loops to
        ' this upper bound.
        ReDim cmbColor(4)
        cmbColor(0) = cmbColorTitle
        cmbColor(1) = cmbColorAG
        cmbColor(2) = cmbColorAS
        cmbColor(3) = cmbColorAT
        cmbColor(4) = cmbSeriesColor

        ReDim cmbFont(2)
        cmbFont(0) = cmbFontAS
        cmbFont(1) = cmbFontAT
        cmbFont(2) = cmbFontTitle

        ReDim cmbLineStyles(1)
        cmbLineStyles(0) = cmbLineStyleAG
        cmbLineStyles(1) = cmbSeriesLineStyle

        ' The list is cleared first so that a second call to Setup does not duplicate the entries.
        ' The values are added in this fixed order, so each list index stands for the value at
        ' that position.
        Call cmbSymbol.Items.Clear()
        cmbSymbol.Items.Add(7)
        cmbSymbol.Items.Add(11)
        cmbSymbol.Items.Add(19)
        cmbSymbol.Items.Add(35)
        cmbSymbol.Items.Add(67)
        cmbSymbol.Items.Add(131)
        cmbSymbol.Items.Add(259)
        cmbSymbol.Items.Add(515)
        cmbSymbol.Items.Add(5)
        cmbSymbol.Items.Add(9)
        cmbSymbol.Items.Add(17)
        cmbSymbol.Items.Add(33)
        cmbSymbol.Items.Add(65)
        cmbSymbol.Items.Add(129)
        cmbSymbol.Items.Add(257)
        cmbSymbol.Items.Add(513)
        cmbSymbol.Items.Add(6)
        cmbSymbol.Items.Add(10)
        cmbSymbol.Items.Add(18)
        cmbSymbol.Items.Add(34)
        cmbSymbol.Items.Add(66)
        cmbSymbol.Items.Add(130)
        cmbSymbol.Items.Add(258)
        cmbSymbol.Items.Add(514)

        ' EditGraph sets lstGraphTemplateType.SelectedIndex directly from edtGraph.GraphType. This
        ' array's order must therefore match the numeric values of eGraphType, or the wrong entry
        ' is shown.
        ReDim GraphType(2)
        GraphType(0).eType = eGraphType.RecordID
        GraphType(0).name = "Record ID"
        GraphType(1).eType = eGraphType.LinearXAxis
        GraphType(1).name = "Linear X"
        GraphType(2).eType = eGraphType.BarSeries
        GraphType(2).name = "Bar"

        lstGraphTemplateType.DataSource = GraphType

        ' The list position doubles as the display order in cmbSeriesType, from "none" to "Bar".
        ReDim SeriesTypes(4)
        SeriesTypes(0).name = "none"
        SeriesTypes(1).name = "Point"
        SeriesTypes(2).name = "Line"
        SeriesTypes(3).name = "Line + Point"
        SeriesTypes(4).name = "Bar"

        ' "none" has no Visible bit, so lstSeries_DrawItem crosses out such a series. The other
        ' entries OR Visible with one or more shape flags. "Line + Point" sets both flags, and the
        ' drawing code tests each bit on its own.
        SeriesTypes(0).eType = 0
        SeriesTypes(1).eType = eSeriesType.Visible Or eSeriesType.Point
        SeriesTypes(2).eType = eSeriesType.Visible Or eSeriesType.Line
        SeriesTypes(3).eType = eSeriesType.Visible Or eSeriesType.Point Or eSeriesType.Line
        SeriesTypes(4).eType = eSeriesType.Visible Or eSeriesType.Bar
        cmbSeriesType.DataSource = SeriesTypes

        ' Fills the combos gathered above from the LineStyle, Fonts and Colours tables.
        Call UpdateLineStyles()
        Call UpdateFonts()
        Call UpdateColors()

    End Sub
    ''' <summary>
    ''' Replaces existing items in place and appends the rest. Example: with 3 items in a combo and
    ''' 5 line styles, items 0 to 2 are overwritten and 3 and 4 are added. Items beyond LineStyle's
    ''' upper bound are left as they are.
    ''' </summary>
    Private Sub UpdateLineStyles()
        Dim i As Integer
        Dim j As Integer
        'Update lists with available line styles. 
        For i = 0 To cmbLineStyles.GetUpperBound(0)
            For j = 0 To LineStyle.GetUpperBound(0)
                If cmbLineStyles(i).Items.Count > j Then
                    cmbLineStyles(i).Items(j) = LineStyle(j)
                Else
                    cmbLineStyles(i).Items.Add(LineStyle(j))
                End If
            Next j
        Next i

    End Sub
    ''' <summary>
    ''' Same in-place refresh as UpdateLineStyles, applied to the three font combos using the Fonts
    ''' table.
    ''' </summary>
    Private Sub UpdateFonts()
        Dim i As Integer
        Dim j As Integer
        'Update lists with available fonts 
        For i = 0 To cmbFont.GetUpperBound(0)
            For j = 0 To Fonts.GetUpperBound(0)
                If cmbFont(i).Items.Count > j Then
                    cmbFont(i).Items(j) = Fonts(j)
                Else
                    cmbFont(i).Items.Add(Fonts(j))
                End If
            Next j
        Next i

    End Sub
    ''' <summary>
    ''' Same in-place refresh, applied to the five colour combos using Colours. Colour lists also
    ''' back lstSeries_DrawItem, which reads Colours by index.
    ''' </summary>
    Private Sub UpdateColors()
        Dim i As Integer
        Dim j As Integer

        For i = 0 To cmbColor.GetUpperBound(0)
            For j = 0 To Colours.GetUpperBound(0)
                If cmbColor(i).Items.Count > j Then
                    'Update existing record
                    cmbColor(i).Items(j) = Colours(j)
                Else
                    'add record 
                    cmbColor(i).Items.Add(Colours(j))
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Owner-draws one series row in three columns. A 40-pixel symbol preview comes first, then 75
    ''' pixels of axis or kind text, then the series name. hFont scales a 13-pixel text height by
    ''' scl, and iPos centres it vertically. Example: ItemHeight 20 and scl 1 give hFont 13 and iPos
    ''' (20-13)\2 = 3.
    ''' </summary>
    Private Sub lstSeries_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstSeries.DrawItem
        Dim hght As Integer
        Dim hght2 As Integer
        Dim wthSeries As Integer 'Width of series symbol
        Dim wthSeries2 As Integer '1/2 width of symbol
        Dim iPos As Integer
        Dim p As Pen
        Dim f As Brush
        Dim hFont As Integer
        Dim ser As clsSerThm
        Dim pLine As Pen
        Dim BarPath() As Integer
        Dim i As Integer
        Dim myBrush As SolidBrush
        Dim rect As Rectangle
        Dim clrBrush As SolidBrush
        Dim myBarRect As Rectangle
        'Set column size
        hght = lstSeries.ItemHeight
        hght2 = lstSeries.ItemHeight \ 2
        wthSeries = 40
        wthSeries2 = wthSeries \ 2
        hFont = CInt(13 * scl)
        iPos = (hght - hFont) \ 2

        'draw back ground
        e.DrawBackground()

        ' Index is -1 when there is no item to paint, so only the background is drawn.
        If e.Index <> -1 Then

            ser = edtGraph.SerThm(e.Index)

            'draw series symbol
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                p = Pens.White
                f = Brushes.White
            Else
                p = Pens.Black
                f = Brushes.Black
            End If

            ' A series without the Visible bit gets a red cross over the 40-pixel symbol column
            ' instead of its symbol. Its kind and name text are still drawn below.
            If (ser.SeriesType And eSeriesType.Visible) <> eSeriesType.Visible Then
                'Draw red x over the top if series is not vsisible
                pLine = New Pen(Color.Red)
                e.Graphics.DrawLine(pLine, e.Bounds.X + 1, e.Bounds.Y + 1, e.Bounds.X + wthSeries - 1, e.Bounds.Y + hght - 2)
                e.Graphics.DrawLine(pLine, e.Bounds.X + 1, e.Bounds.Y + hght - 2, e.Bounds.X + wthSeries - 1, e.Bounds.Y + 1)
                pLine.Dispose()

            Else
                ' The heights of four mini bars, each 5 pixels wide and bottom-aligned one pixel
                ' above the row's bottom. Example with ItemHeight 20: bar 2 starts at X+10+10 with
                ' height 17, so its top is at Y+20-1-17 = Y+2.
                BarPath = {12, 8, 17, 14}
                If edtGraph.GraphType = eGraphType.BarSeries Then
                    'Draw bar if bargraph 
                    For i = 0 To 3
                        rect.X = e.Bounds.X + hght2 + (i * 5)
                        rect.Y = e.Bounds.Y + hght - 1 - BarPath(i)
                        rect.Width = 5
                        rect.Height = BarPath(i)

                        ' Clusters colour each mini bar with Colours(7) to Colours(10), so Colours
                        ' needs at least 11 entries. Bar-kind series use their own ColorID.
                        ' Series-kind entries get only the black outline.
                        If ser.SeriesKind = eSeriesKind.Cluster Then 'only draw colors for clusters
                            clrBrush = New SolidBrush(Colours(7 + i).colour)
                            e.Graphics.FillRectangle(clrBrush, rect)
                            clrBrush.Dispose()
                        ElseIf ser.SeriesKind = eSeriesKind.Bar Then
                            clrBrush = New SolidBrush(Colours(ser.ColorID).colour)
                            e.Graphics.FillRectangle(clrBrush, rect)
                            clrBrush.Dispose()
                        End If
                        e.Graphics.DrawRectangle(Pens.Black, rect)
                    Next i


                Else
                    'draw standard bar icon 
                    If (ser.SeriesType And eSeriesType.Bar) = eSeriesType.Bar Then
                        'no shape for bar
                        myBrush = New SolidBrush(Colours(ser.ColorID).colour)
                        myBarRect = New Rectangle
                        myBarRect.X = e.Bounds.X + wthSeries2 \ 2
                        myBarRect.Y = e.Bounds.Y + 1
                        myBarRect.Width = wthSeries2
                        myBarRect.Height = hght - 2

                        e.Graphics.FillRectangle(myBrush, myBarRect)
                        e.Graphics.DrawRectangle(Pens.Black, myBarRect)
                        myBrush.Dispose()

                        ' The bar block is still drawn, but it is crossed out in red unless the
                        ' graph type is RecordID.
                        If edtGraph.GraphType <> eGraphType.RecordID Then
                            'Draw red x over the top if graph is not of type record ID
                            pLine = New Pen(Color.Red)
                            e.Graphics.DrawLine(pLine, e.Bounds.X + 1, e.Bounds.Y + 1, e.Bounds.X + wthSeries - 1, e.Bounds.Y + hght - 2)
                            e.Graphics.DrawLine(pLine, e.Bounds.X + 1, e.Bounds.Y + hght - 2, e.Bounds.X + wthSeries - 1, e.Bounds.Y + 1)
                            pLine.Dispose()
                        End If
                    End If
                End If


                ' These tests are not exclusive with the bar code above, so a series with the line
                ' or point bits also gets them drawn over its icon. Pen width is Thickness/10; for
                ' example, Thickness 15 gives 1.5 pixels.
                If (ser.SeriesType And eSeriesType.Line) = eSeriesType.Line Then
                    pLine = New Pen(Colours(ser.ColorID).colour)
                    pLine.Width = LineStyle(ser.LineTypeID).Thickness / 10
                    pLine.DashStyle = LineStyle(ser.LineTypeID).LineTypeID

                    e.Graphics.DrawLine(pLine, e.Bounds.X + 1, e.Bounds.Y + hght2, e.Bounds.X + wthSeries - 2, e.Bounds.Y + hght2)
                    pLine.Dispose()
                End If
                If (ser.SeriesType And eSeriesType.Point) = eSeriesType.Point Then


                    Dim wthShape As Single
                    Dim shpSeries As eShape
                    Dim aryPoints() As PointF
                    Dim c As SolidBrush
                    Dim PointsOffset() As PointF
                    ' ShapeSize/10 is used as a half-width around the centre point (wthSeries2,
                    ' hght2). Example: ShapeSize 40 gives a 4-pixel radius and an 8-pixel circle.
                    wthShape = CSng(ser.ShapeSize) / 10
                    shpSeries = ser.ShapeType

                    c = New SolidBrush(Colours(ser.ColorID).colour)
                    ' Circles are drawn directly as ellipses. Every other shape comes as polygon
                    ' offsets from MakeShape. The filled and outline bits are tested separately,
                    ' so a shape can be filled, outlined, both or neither.
                    If (shpSeries And eShape.circle) = eShape.circle Then
                        'Draw Elipise 
                        If (shpSeries And eShape.filled) = eShape.filled Then
                            e.Graphics.FillEllipse(c, e.Bounds.X + wthSeries2 - wthShape,
                                                   e.Bounds.Y + hght2 - wthShape, wthShape * 2, wthShape * 2)
                        End If
                        If (shpSeries And eShape.outline) = eShape.outline Then
                            e.Graphics.DrawEllipse(p, e.Bounds.X + wthSeries2 - wthShape,
                                                   e.Bounds.Y + hght2 - wthShape, wthShape * 2, wthShape * 2)
                        End If
                    Else
                        ' Starts with an empty array for MakeShape to fill with offsets around the
                        ' centre. If nothing comes back, aryPoints stays empty, the loop is
                        ' skipped and the Length check below draws nothing.
                        ReDim PointsOffset(-1)
                        MakeShape(wthShape, shpSeries, PointsOffset)

                        ReDim aryPoints(PointsOffset.GetUpperBound(0))
                        For i = 0 To aryPoints.GetUpperBound(0)
                            aryPoints(i).X = e.Bounds.X + wthSeries2 + PointsOffset(i).X
                            aryPoints(i).Y = e.Bounds.Y + hght2 + PointsOffset(i).Y
                        Next i
                        If aryPoints.Length > 0 Then
                            If (shpSeries And eShape.filled) = eShape.filled Then
                                e.Graphics.FillPolygon(c, aryPoints)
                            End If
                            If (shpSeries And eShape.outline) = eShape.outline Then
                                e.Graphics.DrawPolygon(p, aryPoints)
                            End If
                        End If
                    End If

                    c.Dispose()

                End If
            End If

            ' Axes index 0 is the X axis, so Y axis n sits at Axes(n) and YAxisID is stored
            ' zero-based. Example: with Axes up to index 2 (X, Y1, Y2), YAxisID 1 shows "Y2" and
            ' its units, while YAxisID 2 fails this test and shows "Y?".
            If ser.SeriesKind = eSeriesKind.Series Then
                If ser.YAxisID + 1 > edtGraph.Axes.GetUpperBound(0) Then
                    'Y Pos out of range
                    e.Graphics.DrawString("Y?", Me.Font, f, New RectangleF(e.Bounds.X + wthSeries, e.Bounds.Y + iPos, 75, hFont))
                Else
                    'draw y axis details 
                    e.Graphics.DrawString("Y" & (1 + ser.YAxisID).ToString("0"), Me.Font, f, New RectangleF(e.Bounds.X _
                                  + wthSeries, e.Bounds.Y + iPos, 25, hFont))
                    e.Graphics.DrawString(edtGraph.Axes(1 + ser.YAxisID).calcUnits, Me.Font, f, New RectangleF(e.Bounds.X _
                                  + wthSeries + 25, e.Bounds.Y + iPos, 50, hFont))
                End If

            ElseIf ser.SeriesKind = eSeriesKind.Cluster Then
                e.Graphics.DrawString("Cluster", Me.Font, f, New RectangleF(e.Bounds.X + wthSeries, e.Bounds.Y + iPos, 75, hFont))
            Else
                e.Graphics.DrawString("Bar", Me.Font, f, New RectangleF(e.Bounds.X + wthSeries, e.Bounds.Y + iPos, 75, hFont))
            End If
            ' The name fills the rest of the row after the 40-pixel symbol and 75-pixel text
            ' columns. Its box width is Bounds.Width minus wthSeries minus 65.
            e.Graphics.DrawString(modPLOTSY.UpdateSeriesName(edtGraph, edtGraph.SerThm(e.Index), -1), Me.Font, f, New RectangleF(e.Bounds.X + wthSeries + 75, e.Bounds.Y + iPos, e.Bounds.Width - wthSeries - 65, hFont))
            Call e.DrawFocusRectangle()

            ' Only drops this local reference; the series object stays in edtGraph.SerThm.
            ser = Nothing
        End If
    End Sub
    ''' <summary>
    ''' One handler serves all five colour combos. DrawItem is raised only when a combo's DrawMode
    ''' is an owner-draw mode.
    ''' </summary>
    Private Sub cmbColor_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles _
        cmbColorTitle.DrawItem, cmbColorAS.DrawItem, cmbColorAG.DrawItem, cmbColorAT.DrawItem, cmbSeriesColor.DrawItem

        DrawItemColour(e)

    End Sub

    ''' <summary>
    ''' Shared owner-draw handler for the three font combos; the drawing is done by DrawItemFont.
    ''' </summary>
    Private Sub cmbFont_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles _
        cmbFontTitle.DrawItem, cmbFontAS.DrawItem, cmbFontAT.DrawItem

        DrawItemFont(e)

    End Sub


    ''' <summary>
    ''' Shared owner-draw handler for both line-style combos, which are filled by UpdateLineStyles.
    ''' </summary>
    Private Sub lstLineStyles_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles _
        cmbLineStyleAG.DrawItem, cmbSeriesLineStyle.DrawItem
        DrawItemLineStyle(e)

    End Sub

    ''' <summary>
    ''' Rebuilds lstSeries in three passes, one for each SeriesKind value 0, 1 and 2. Series are
    ''' grouped by kind and keep their SerThm order within each kind. A series with any other
    ''' SeriesKind value is not listed. grpSeriesTheme is hidden because clearing the list leaves no
    ''' series selected.
    ''' </summary>
    Private Sub RefreshSeries()
        'Refresh thm view with new series 
        lstSeries.Items.Clear()
        'update visible report select columns 
        Dim i As Integer
        Dim j As Integer
        For i = 0 To 2
            For j = 0 To edtGraph.SerThm.GetUpperBound(0)
                If edtGraph.SerThm(j).SeriesKind = i Then
                    lstSeries.Items.Add(edtGraph.SerThm(j))
                End If
            Next
        Next
        grpSeriesTheme.Visible = False
    End Sub

    ''' <summary>
    ''' After SelectSeries changes which series the graph holds, the list is rebuilt and
    ''' RefreshPagesVisible is called with the same (False, 1023) arguments used by the layout, grid
    ''' and tick-count handlers.
    ''' </summary>
    Private Sub cmdLineAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectColumns.Click
        Call SelectSeries(edtGraph)
        Call RefreshSeries()
        Call RefreshPagesVisible(False, 1023)
    End Sub

    ''' <summary>
    ''' Bar graphs have no X position column, so its combo and label are hidden. The theme buttons
    ''' are enabled for bar graphs, or for other graph types when a default theme column is set
    ''' (defThemeColID not -1).
    ''' </summary>
    Private Sub EditGraphType()
        'Enable/Disable fields based on graph type selection
        cmbXPos.Visible = (edtGraph.GraphType <> eGraphType.BarSeries)
        lblxpos.Visible = (edtGraph.GraphType <> eGraphType.BarSeries)

        cmdThemeAdd.Enabled = (edtGraph.GraphType = eGraphType.BarSeries Or edtGraph.defThemeColID <> -1)
        cmdThemeSelect.Enabled = (edtGraph.GraphType = eGraphType.BarSeries Or edtGraph.defThemeColID <> -1)
        'update x axis labels based on graph tyoe selection
        If edtGraph.GraphType = eGraphType.RecordID Then
            lblxpos.Text = "X Label:"
        Else
            lblxpos.Text = "X Axis:"
        End If
        If edtGraph.GraphType = eGraphType.RecordID Then
            lbltheme.Text = "Bars:"
        Else
            lbltheme.Text = "Theme:"
        End If

    End Sub

    ''' <summary>
    ''' Works on a local edtGraph that refers to the form's field. A graph with AppTypeID -1 has no
    ''' column list to offer, so nothing is loaded.
    ''' </summary>
    Friend Sub EditGraph()
        Dim edtGraph As clsGraph
        edtGraph = Me.edtGraph

        If edtGraph.AppTypeID = -1 Then Exit Sub
        ' Hidden while the controls are filled, so the change handlers ignore these changes.
        Me.tbsEditGraph.Visible = False

        ' Relies on the GraphType array order set in Setup matching eGraphType's values.
        Me.lstGraphTemplateType.SelectedIndex = edtGraph.GraphType
        'Enable/Disable fields based on graph type selection
        Call EditGraphType()

        Dim i As Integer
        Dim a As Integer
        Call Me.cmbXPos.Items.Clear()
        Call Me.cmbYPos.Items.Clear()
        Call Me.cmbTheme.Items.Clear()
        ' The "- Row Number -" entry shifts cmbXPos so that column a sits at index a+1. cmbYPos
        ' and cmbTheme have no such entry, so their index equals the column number.
        Call Me.cmbXPos.Items.Add("- Row Number -")

        For a = 0 To AppInfo(edtGraph.AppTypeID).Col.GetUpperBound(0)
            Call Me.cmbXPos.Items.Add(AppInfo(edtGraph.AppTypeID).Col(a).name)
            Call Me.cmbYPos.Items.Add(AppInfo(edtGraph.AppTypeID).Col(a).name)
            Call Me.cmbTheme.Items.Add(AppInfo(edtGraph.AppTypeID).Col(a).name)
        Next a

        ' XAxisColID -1 selects "- Row Number -". For example, column 2 selects index 3.
        Me.cmbXPos.SelectedIndex = edtGraph.XAxisColID + 1
        Me.txtGraphName.Text = edtGraph.Name
        Me.lblGraphAppType.Text = edtGraph.AppType

        ' An empty Path means the graph has never been saved, so all three file labels say so.
        If edtGraph.Path = "" Then
            Me.lblSavedOn.Text = "NOT SAVED"
            Me.lblpath.Text = "NOT SAVED"
            Me.lblFilename.Text = "NOT SAVED"
        Else
            Me.lblSavedOn.Text = edtGraph.SavedOn.ToShortDateString & "  " & edtGraph.SavedOn.ToShortTimeString
            Me.lblpath.Text = edtGraph.Path
            Me.lblFilename.Text = edtGraph.FileName
        End If


        Me.txtGraphTitle.Text = edtGraph.TitleText
        ' Colours and fonts are restored by matching the stored name. If no item matches,
        ' FindStringExact returns -1 and the combo is left with no selection.
        cmbColorTitle.SelectedIndex = cmbColorTitle.FindStringExact(edtGraph.TitleColour)
        cmbFontTitle.SelectedIndex = cmbFontTitle.FindStringExact(edtGraph.TitleFont)
        ' Sizes are stored in thousandths of the value shown. Example: a TitleSize of 5000 shows
        ' as 5, and numTitleHeight_ValueChanged multiplies back by 1000.
        numTitleHeight.Value = edtGraph.TitleSize / 1000


        ' Entry 0 is "X" and entry i is "Yi", so a cmbAxes index equals the Axes index that
        ' cmbAxes_SelectedIndexChanged stores in curAxisID.
        Me.cmbAxes.Items.Clear()
        For i = 0 To edtGraph.Axes.GetUpperBound(0)
            Dim AxesTitle As String
            AxesTitle = "Y" & i.ToString("0")
            If i = 0 Then AxesTitle = "X"
            Me.cmbAxes.Items.Add(AxesTitle)
        Next i
        ' Clearing the items leaves nothing selected, so this picks X. That raises
        ' SelectedIndexChanged, which loads axis 0 through EditAxes.
        If Me.cmbAxes.SelectedIndex = -1 Then
            Me.cmbAxes.SelectedIndex = 0
        End If
        Call RefreshSeries()
        edtGraph = Nothing
        Me.tbsEditGraph.Visible = True
    End Sub
    ''' <summary>
    ''' Copies one axis of edtGraph into the axis controls. It exits for a graph without an
    ''' application type or when no axis is chosen (AxisID -1).
    ''' </summary>
    Private Sub EditAxes(ByVal edtGraph As clsGraph, ByVal AxisID As Integer)
        If edtGraph.AppTypeID = -1 OrElse AxisID = -1 Then Exit Sub
        Updating = True
        Me.tbsEditGraph.Visible = False
        ' Axis 0 (X) is sized by height; every Y axis is sized by width.
        If AxisID = 0 Then
            Me.lblAxisSize.Text = "Height:"
        Else
            Me.lblAxisSize.Text = "Width:"
        End If

        Me.lblAxesUnits.Text = edtGraph.Axes(AxisID).calcUnits
        ' The label, title, size and grid groups are shown only for X, Y1 and Y2 (AxisID 0 to 2).
        Me.grpAxislabels.Visible = AxisID <= 2
        Me.grpAxisTitle.Visible = AxisID <= 2
        Me.grpAxisSize.Visible = AxisID <= 2
        Me.grpAxisGrid.Visible = AxisID <= 2
        Me.grpAxisScale.Visible = (edtGraph.GraphType <> eGraphType.BarSeries)
        ' butPromote1 is enabled only for Y axes after Y1. butPromote2 is enabled for Y1 or for
        ' axes after Y2. Example: AxisID 3 enables both, while AxisID 1 enables only butPromote2,
        ' and only when Axes reaches index 2.
        Me.butPromote1.Enabled = edtGraph.Axes.GetUpperBound(0) >= 1 And AxisID > 1
        Me.butPromote2.Enabled = edtGraph.Axes.GetUpperBound(0) >= 2 And (AxisID = 1 Or AxisID > 2)

        Dim i As Integer
        Dim varTempAxis As clsAxis
        varTempAxis = edtGraph.Axes(AxisID)

        numAxisSize.Value = varTempAxis.AxisSize / 1000
        Me.txtAxisTitle.Text = varTempAxis.TitleText
        cmbColorAT.SelectedIndex = cmbColorAT.FindStringExact(varTempAxis.TitleColour)
        cmbFontAT.SelectedIndex = cmbFontAT.FindStringExact(varTempAxis.TitleFont)

        'Find the current format and select THAT one if we can. Else make it a decimal. 
        Dim bFoundFormat As Boolean
        bFoundFormat = False
        If varTempAxis.ScaleFormat <> "" Then
            For i = 0 To cmbFormat.Items.Count - 1
                If cmbFormat.Items(i).ToString = varTempAxis.ScaleFormat Then
                    cmbFormat.SelectedIndex = i
                    bFoundFormat = True
                    Exit For
                End If
            Next i
        End If
        If bFoundFormat = False Then
            cmbFormat.SelectedIndex = 0
        End If

        cmbColorAS.SelectedIndex = cmbColorAS.FindStringExact(varTempAxis.ScaleColour)
        cmbFontAS.SelectedIndex = cmbFontAS.FindStringExact(varTempAxis.ScaleFont)

        numScaleStep.Value = varTempAxis.inc

        cmbColorAG.SelectedIndex = cmbColorAG.FindStringExact(varTempAxis.GridColour)
        cmbLineStyleAG.SelectedIndex = cmbLineStyleAG.FindStringExact(varTempAxis.GridLineType)


        Me.numTickSizeLeft.Value = varTempAxis.TicSizeLeft / 1000
        Me.numTickSizeRight.Value = varTempAxis.TicSizeRight / 1000

        ' The reverse of the mapping in cmbMinor_SelectedIndexChanged. Minor tick counts of 2, 5
        ' and 10 map to entries 1 to 3; any other count shows entry 0, which that handler writes
        ' as 0.
        Select Case varTempAxis.TicMinor
            Case 2
                cmbMinor.SelectedIndex = 1
            Case 5
                cmbMinor.SelectedIndex = 2
            Case 10
                cmbMinor.SelectedIndex = 3
            Case Else
                cmbMinor.SelectedIndex = 0
        End Select

        ' GridOn is kept as 1 or 0. chkGridOn_CheckStateChanged writes it back in the same form.
        chkGridOn.Checked = (varTempAxis.GridOn = 1)

        ' In override mode the stored min and max are shown. In None mode the calculated range is
        ' shown. Any other mode leaves both numeric boxes as they were.
        Select Case varTempAxis.eOverrideScale
            Case eScaleMode.override
                chkMinMax.Checked = True
                numScaleMin.Value = varTempAxis.min
                numScaleMax.Value = varTempAxis.max
            Case eScaleMode.None
                chkMinMax.Checked = False
                numScaleMin.Value = varTempAxis.calcMin
                numScaleMax.Value = varTempAxis.calcMax

        End Select

        ' The lock option applies only to Y axes, so it is hidden for the X axis.
        If AxisID = 0 Then
            chkLockScaleX.Visible = False
        Else
            chkLockScaleX.Visible = True
            chkLockScaleX.Checked = (varTempAxis.LockXAxis = 1)
        End If

        ' Clears the divisor selection, picks entry 0 when the divisor is 0, and then lets an
        ' exact text match override that choice. Example: a divisor of 1000 selects an item
        ' reading "1000". A non-zero value with no match leaves nothing selected.
        cmbDivisor.SelectedIndex = -1
        If varTempAxis.ScaleDivisorUser = 0 Then
            cmbDivisor.SelectedIndex = 0
        End If
        For i = 0 To cmbDivisor.Items.Count - 1
            If cmbDivisor.Items(i).ToString = varTempAxis.ScaleDivisorUser.ToString Then
                cmbDivisor.SelectedIndex = i
                Exit For
            End If
        Next
        varTempAxis = Nothing

        Me.tbsEditGraph.Visible = True
        Updating = False
    End Sub

    ''' <summary>
    ''' curAxisID is the axis that every axis change handler below writes into.
    ''' </summary>
    Private Sub cmbAxes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAxes.SelectedIndexChanged
        curAxisID = cmbAxes.SelectedIndex
        Call EditAxes(edtGraph, curAxisID)
    End Sub

    ''' <summary>
    ''' Title changes redraw only the title part, through eRedraw.Title.
    ''' </summary>
    Private Sub txtGraphTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGraphTitle.TextChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub
        edtGraph.TitleText = Me.txtGraphTitle.Text
        Call RefreshPagesVisible(True, eRedraw.Title)

    End Sub

    ''' <summary>
    ''' Stores both the colour name and its index. EditGraph restores the colour by name, not by ID.
    ''' </summary>
    Private Sub cmbColorTitle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbColorTitle.SelectedIndexChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub
        edtGraph.TitleColour = cmbColorTitle.Text
        edtGraph.TitleColourID = cmbColorTitle.SelectedIndex
        Call RefreshPagesVisible(True, eRedraw.Title)

    End Sub

    ''' <summary>
    ''' Stores both the font name and its index, then redraws only the title.
    ''' </summary>
    Private Sub cmbFontTitle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontTitle.SelectedIndexChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub
        edtGraph.TitleFont = cmbFontTitle.Text
        edtGraph.TitleFontID = cmbFontTitle.SelectedIndex
        Call RefreshPagesVisible(True, eRedraw.Title)

    End Sub

    ''' <summary>
    ''' The title size changes the space left for the graph, so the layout is recalculated with
    ''' CalcGraphLayout before the pages are redrawn.
    ''' </summary>
    Private Sub numTitleHeight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numTitleHeight.ValueChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.TitleSize = numTitleHeight.Value * 1000
        Call CalcGraphLayout(curLayoutID, edtGraphID, frmPLOTSY.chkGraphOnly.Checked, eMode.screen)
        Call RefreshPagesVisible(False, 1023)


    End Sub

    ''' <summary>
    ''' The axis size changes the graph layout, so the layout is recalculated before the redraw, as
    ''' for the title size.
    ''' </summary>
    Private Sub numAxisSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numAxisSize.ValueChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.Axes(curAxisID).AxisSize = numAxisSize.Value * 1000
        Call CalcGraphLayout(curLayoutID, edtGraphID, frmPLOTSY.chkGraphOnly.Checked, eMode.screen)
        Call RefreshPagesVisible(False, 1023)

    End Sub

    ''' <summary>
    ''' Redraws only the current axis on page grpID through RefreshPageAxisID, with 0 as the redraw
    ''' argument.
    ''' </summary>
    Private Sub txtAxisTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAxisTitle.TextChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.Axes(curAxisID).TitleText = txtAxisTitle.Text
        Call RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID, 0)
    End Sub

    ''' <summary>
    ''' Stores both the colour name and its index for the current axis title, then redraws that axis
    ''' only.
    ''' </summary>
    Private Sub cmbColorAT_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbColorAT.SelectedIndexChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.Axes(curAxisID).TitleColour = cmbColorAT.Text
        edtGraph.Axes(curAxisID).TitleColourID = cmbColorAT.SelectedIndex
        Call RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID, 0)
    End Sub

    ''' <summary>
    ''' Stores both the font name and its index for the current axis title, then redraws that axis.
    ''' </summary>
    Private Sub cmbFontAT_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontAT.SelectedIndexChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub
        edtGraph.Axes(curAxisID).TitleFont = cmbFontAT.Text
        edtGraph.Axes(curAxisID).TitleFontID = cmbFontAT.SelectedIndex
        Call RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID, 0)
    End Sub

    ''' <summary>
    ''' Stores the scale font name and its index for the current axis, then redraws that axis.
    ''' </summary>
    Private Sub cmbFontAS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontAS.SelectedIndexChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.Axes(curAxisID).ScaleFont = cmbFontAS.Text
        edtGraph.Axes(curAxisID).ScaleFontID = cmbFontAS.SelectedIndex
        Call RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID, 0)

    End Sub

    ''' <summary>
    ''' Stores the scale colour name and its index for the current axis, then redraws that axis.
    ''' </summary>
    Private Sub cmbColorAS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbColorAS.SelectedIndexChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.Axes(curAxisID).ScaleColour = cmbColorAS.Text
        edtGraph.Axes(curAxisID).ScaleColourID = cmbColorAS.SelectedIndex
        Call RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID, 0)

    End Sub

    ''' <summary>
    ''' Stores the grid colour as name and index, matching how EditAxes restores it by name.
    ''' </summary>
    Private Sub cmbColorAG_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbColorAG.SelectedIndexChanged
        'this sub refreshes the graph because it is easier than refreshing page and the render will regen the pages as required 
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.Axes(curAxisID).GridColour = cmbColorAG.Text
        edtGraph.Axes(curAxisID).GridColourID = cmbColorAG.SelectedIndex
        Call RefreshPagesVisible(False, 1023)


    End Sub

    ''' <summary>
    ''' Stores the grid line type as name and index; EditAxes restores it by name.
    ''' </summary>
    Private Sub cmbLineStyleAG_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLineStyleAG.SelectedIndexChanged
        'this sub refreshes the graph becasue at the moemnt it is quicker to regen all
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.Axes(curAxisID).GridLineType = cmbLineStyleAG.Text
        edtGraph.Axes(curAxisID).GridLineTypeID = cmbLineStyleAG.SelectedIndex
        Call RefreshPagesVisible(False, 1023)


    End Sub
    ''' <summary>
    ''' Maps list entries 0 to 3 onto minor tick counts 0, 2, 5 and 10, the inverse of the Select
    ''' Case in EditAxes.
    ''' </summary>
    Private Sub cmbMinor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMinor.SelectedIndexChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub


        Select Case cmbMinor.SelectedIndex
            Case 0
                edtGraph.Axes(curAxisID).TicMinor = 0
            Case 1
                edtGraph.Axes(curAxisID).TicMinor = 2
            Case 2
                edtGraph.Axes(curAxisID).TicMinor = 5
            Case 3
                edtGraph.Axes(curAxisID).TicMinor = 10
        End Select
        Call RefreshPagesVisible(False, 1023)

    End Sub

    ''' <summary>
    ''' Tick sizes are stored in thousandths, like the other sizes. Only the current axis is
    ''' redrawn, with the eRedraw.Graph argument.
    ''' </summary>
    Private Sub numTickSizeLeft_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numTickSizeLeft.ValueChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub


        edtGraph.Axes(curAxisID).TicSizeLeft = numTickSizeLeft.Value * 1000
        Call RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID, eRedraw.Graph)

    End Sub

    ''' <summary>
    ''' Same scaling and single-axis redraw as the left tick size.
    ''' </summary>
    Private Sub numTickSizeRight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numTickSizeRight.ValueChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.Axes(curAxisID).TicSizeRight = numTickSizeRight.Value * 1000
        Call RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID, eRedraw.Graph)

    End Sub

    ''' <summary>
    ''' Writes 1 or 0 so the value matches the GridOn = 1 test in EditAxes.
    ''' </summary>
    Private Sub chkGridOn_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGridOn.CheckStateChanged
        If Me.tbsEditGraph.Visible = False Then Exit Sub

        edtGraph.Axes(curAxisID).GridOn = IIf(chkGridOn.Checked, 1, 0)
        Call RefreshPagesVisible(True, eRedraw.Graph)
    End Sub


End Class
