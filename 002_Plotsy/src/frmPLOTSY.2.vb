' Turns a page layout and the data of one or more sources into the rectangles and axis ranges that
' graph drawing uses, and draws simple text items into those rectangles. CalcPageLayout resolves
' each layout item into an absolute position and stores it in the shared CL record, where
' DrawError and DrawTitle read their target areas. CalcAllAxis gathers the minimum and maximum of
' every column plotted on each axis and pools axes that share a unit or an axis index. It hands
' each pooled range to CalcScale, which rounds it to tidy increments and derives the drawing scale
' from the axis length held in CL. CL therefore has to be filled before the axis or text methods
' run.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class frmPLOTSY
    Inherits System.Windows.Forms.Form
    ' definitions


#Region "graphics helper functions"
    ''' <summary>
    ''' Resolves every item of Layouts(LayoutID) into an absolute x, y, width and height on the
    ''' paper and copies it into the matching slot of CL. Graph, table, footer, header and legend
    ''' keep only the last item of their kind, while border items are appended to a list that is
    ''' emptied first. A LayoutID of -1 leaves CL untouched. XOffset and YOffset shift every
    ''' resolved item by the same amount.
    ''' </summary>
    Private Sub CalcPageLayout(ByVal LayoutID As Integer, Optional ByVal XOffset As Single = 0, Optional ByVal YOffset As Single = 0)
        'note: Coordinates on the page are measured in points (inches * 72)
        'pagesize measured in inches*100
        Dim j, i As Integer
        Dim tmppos As typPos
        If LayoutID = -1 Then Exit Sub
        With CL
            ' The global page size is the default; a layout may override either dimension, and a
            ' zero in the layout means the global value is kept.
            .paperWd = gPageWidth
            .paperHT = gPageHeight
            ' ReDim to -1 gives an empty array, so the first border appended below lands at index
            ' 0 and borders from an earlier call never carry over.
            ReDim .border(-1)
            With Layouts(LayoutID)
                If .PageHeight <> 0 Then CL.paperHT = .PageHeight
                If .PageWidth <> 0 Then CL.paperWd = .PageWidth
                CL.OutsideGraph = .OutsideGraph
                CL.eLegend = .eLegend
                For j = 0 To .item.GetUpperBound(0)
                    With .item(j)
                        'X - calculation
                        Select Case .xcalc
                            ' Near: x(0) is the offset from the left edge and x(1) is the width,
                            ' both taken as given.
                            Case ePos.Near
                                tmppos.x = .x(0)
                                tmppos.wd = .x(1)
                            ' Middle: x(0) is the start and x(1) the end, and a negative value
                            ' counts back from the right edge. With paperWd 850, x(0)=50 and
                            ' x(1)=-50, the item starts at 50 and gets width -50+850-50 = 750,
                            ' leaving equal margins on both sides.
                            Case ePos.Middle
                                tmppos.x = .x(0)
                                If tmppos.x < 0 Then tmppos.x += CL.paperWd
                                If .x(1) < 0 Then
                                    tmppos.wd = .x(1) + CL.paperWd - tmppos.x
                                Else
                                    tmppos.wd = .x(1) - tmppos.x
                                End If
                            ' Far: x(0) is the width and x(1) the gap to the right edge, so with
                            ' paperWd 850, x(0)=200 and x(1)=25 the item starts at 850-25-200 =
                            ' 625.
                            Case ePos.Far
                                tmppos.wd = .x(0)
                                tmppos.x = CL.paperWd - .x(1) - tmppos.wd
                        End Select
                        'Y - calculation
                        Select Case .ycalc
                            ' The vertical modes mirror the horizontal ones, with paperHT and the
                            ' top and bottom edges in place of paperWd and the left and right
                            ' edges.
                            Case ePos.Near
                                tmppos.y = .y(0)
                                tmppos.ht = .y(1)
                            Case ePos.Middle
                                tmppos.y = .y(0)
                                If tmppos.y < 0 Then tmppos.y += CL.paperHT
                                If .y(1) < 0 Then
                                    tmppos.ht = .y(1) + CL.paperHT - tmppos.y
                                Else
                                    tmppos.ht = .y(1) - tmppos.y
                                End If
                            Case ePos.Far
                                tmppos.ht = .y(0)
                                tmppos.y = CL.paperHT - .y(1) - tmppos.ht
                        End Select
                        ' Offsets are added after the edge arithmetic, so a Far or negative Middle
                        ' position is still measured from the unshifted paper edges.
                        tmppos.x += XOffset
                        tmppos.y += YOffset
                        ' ItemID records which layout item produced the position, so the area can
                        ' be traced back to its entry in Layouts.
                        tmppos.ItemID = j
                        Select Case .typ
                            Case eFileTopic.layGraph : CL.grp = tmppos
                            Case eFileTopic.layTable : CL.table = tmppos
                            Case eFileTopic.layBorder
                                ' The border list grows by one and the new position goes at its
                                ' end; every other kind overwrites its single slot.
                                ReDim Preserve CL.border(CL.border.GetUpperBound(0) + 1)
                                CL.border(CL.border.GetUpperBound(0)) = tmppos
                            Case eFileTopic.layFooter : CL.ftr = tmppos
                            Case eFileTopic.layHeader : CL.hdr = tmppos
                            Case eFileTopic.layLegend : CL.lgd = tmppos
                        End Select
                    End With
                Next
            End With
        End With
    End Sub
    ''' <summary>
    ''' Copies a layout position into a RectangleF field by field, for GDI+ calls that take float
    ''' rectangles; tmpPos itself is not changed.
    ''' </summary>
    Private Sub PosToRectF(ByRef tmpPos As typPos, ByRef R As RectangleF)
        R.X = tmpPos.x
        R.Y = tmpPos.y
        R.Width = tmpPos.wd
        R.Height = tmpPos.ht
    End Sub
    ''' <summary>
    ''' Integer counterpart of PosToRectF: under Option Strict Off each Single is converted
    ''' implicitly, so fractional positions are rounded to whole units.
    ''' </summary>
    Private Sub PosToRect(ByRef tmpPos As typPos, ByRef R As Rectangle)
        'X
        R.X = tmpPos.x
        'Y
        R.Y = tmpPos.y
        'Width
        R.Width = tmpPos.wd
        'Height
        R.Height = tmpPos.ht
    End Sub
    ''' <summary>
    ''' Writes msg in large bold red text, centred both ways and wrapped inside the graph area
    ''' CL.grp, so CalcPageLayout must have filled CL first.
    ''' </summary>
    Private Sub DrawError(ByRef gr As Graphics, ByVal msg As String)
        Dim brush As New SolidBrush(System.Drawing.Color.Red)
        ' The 160-point size is fixed and not multiplied by CL.txtscl, so a long message can wrap
        ' over several lines of the graph area.
        Dim font As New Font("Arial", 160, FontStyle.Bold)
        Dim R As RectangleF
        Dim format As New StringFormat
        Dim i, CenterY As Integer
        ' Draw the error message.
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center
        PosToRectF(CL.grp, R)
        gr.DrawString(msg, font, brush, R, format)
        ' Brush, font and format are GDI+ objects created on each call, so they are disposed here
        ' rather than left for the garbage collector.
        brush.Dispose()
        font.Dispose()
        format.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the title of the graph template referenced by the first data source into CL.title,
    ''' centred both ways. Colour, font family, style and title text all come from that template.
    ''' The font size is the template size multiplied by CL.txtscl, so the text keeps its proportion
    ''' when the page is scaled.
    ''' </summary>
    Private Sub DrawTitle(ByRef gr As Graphics, ByRef gphRuns() As clsDataSource, Optional ByVal ClearArea As Boolean = False)
        Dim brush As New SolidBrush(Colours(Graph(gphRuns(0).curGraphTemplateID).TitleColourID).colour)
        Dim R As RectangleF
        Dim format As New StringFormat
        Dim tstr As String
        Dim font As New Font(Fonts(Graph(gphRuns(0).curGraphTemplateID).TitleFontID).fnt.FontFamily, Fonts(Graph(gphRuns(0).curGraphTemplateID).TitleFontID).fnt.Size * CL.txtscl, Fonts(Graph(gphRuns(0).curGraphTemplateID).TitleFontID).fnt.Style)
        Dim tmpGraph As clsGraph
        'initialize
        tmpGraph = Graph(gphRuns(0).curGraphTemplateID)
        ' Draw the title.
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center
        PosToRectF(CL.title, R)
        ' When redrawing over an existing page, ClearArea paints the title area WhiteSmoke first
        ' so the old title does not show through the new text.
        If ClearArea Then gr.FillRectangle(Brushes.WhiteSmoke, R)
        tstr = tmpGraph.TitleText
        ' Placeholders are filled in two passes, data-source fields first and then graph fields,
        ' and the result of the first pass is the input to the second.
        tstr = UpdateDataSourceFields(tstr, gphRuns)               ' insert data from the datasource(s)
        tstr = UpdateGraphFields(tstr, Graph(gphRuns(0).curGraphTemplateID))
        gr.DrawString(tstr, font, brush, R, format)
        brush.Dispose()
        font.Dispose()
        format.Dispose()
        tmpGraph = Nothing
    End Sub

#End Region

#Region "draw graph methods"
    ''' <summary>
    ''' Sets calcMin, calcMax and calcScale on the axes of every graph template used by
    ''' curDataSource, giving axes that share a key one common range. With ByUnits the key is the
    ''' axis unit, prefixed with X for the horizontal axis; otherwise it is the axis index, so the
    ''' same axis lines up across data sources. Bar-series graphs take their own path. CL.ax.wd and
    ''' CL.ay1.ht must hold the axis lengths before the call.
    ''' </summary>
    Private Sub CalcAllAxis(ByVal curDataSource() As clsDataSource, ByVal ByUnits As Boolean)
        ' loop through all graph settings to find the max and min timeseries values for every axis
        Dim tstr() As String = {}
        Dim min() As Double = {}
        Dim max() As Double = {}
        Dim tmpStr As String
        Dim ii As Integer = -1
        Dim gph As clsGraph
        Dim minVal, maxVal As Double
        ' A data source without a graph template has no axes to share.
        Dim withGraph() As clsDataSource = {}
        ' Keeps only data sources that reference a graph template, because everything below
        ' indexes Graph with curGraphTemplateID and reads the first entry as the lead graph.
        For i = 0 To curDataSource.GetUpperBound(0)
            If curDataSource(i).curGraphTemplateID <> -1 Then
                ReDim Preserve withGraph(withGraph.GetUpperBound(0) + 1)
                withGraph(withGraph.GetUpperBound(0)) = curDataSource(i)
            End If
        Next
        curDataSource = withGraph
        ' Only the first remaining source's template decides between the bar-series path and the
        ' general path.
        If Graph(curDataSource(0).curGraphTemplateID).GraphType = eGraphType.BarSeries Then
            ' if this is a bar series, use ranges of data instead of units
            With Graph(curDataSource(0).curGraphTemplateID)
                Dim numClusters As Integer = 0
                For i = 0 To .SerThm.GetUpperBound(0)
                    If .SerThm(i).SeriesKind = eSeriesKind.Cluster Then numClusters += 1
                Next
                ' For a bar series the horizontal axis counts clusters, so it runs from 0 to the
                ' number of Cluster series, e.g. 0..3 for three clusters.
                .Axes(0).calcMin = 0
                .Axes(0).calcMax = numClusters
                If .Axes.GetUpperBound(0) > 0 Then
                    Dim firstVal As Boolean = True
                    Dim parVal() As Double = {}
                    Dim parCol() As Integer = {}
                    Dim depCols() As Integer = {}
                    ' Cluster series give the value columns to measure; Bar series whose
                    ' ThemeString is numeric give a key value and the column it must be found in.
                    For i = 0 To .SerThm.GetUpperBound(0)
                        If .SerThm(i).SeriesKind = eSeriesKind.Cluster Then
                            ReDim Preserve depCols(depCols.GetUpperBound(0) + 1)
                            depCols(depCols.GetUpperBound(0)) = .SerThm(i).YColID
                        ElseIf .SerThm(i).SeriesKind = eSeriesKind.Bar AndAlso IsNumeric(.SerThm(i).ThemeString) Then
                            ReDim Preserve parVal(parVal.GetUpperBound(0) + 1)
                            parVal(parVal.GetUpperBound(0)) = Convert.ToDouble(.SerThm(i).ThemeString)
                            ReDim Preserve parCol(parCol.GetUpperBound(0) + 1)
                            parCol(parCol.GetUpperBound(0)) = .SerThm(i).ThemeColID
                        End If
                    Next
                    For i = 0 To curDataSource.GetUpperBound(0)        'for each datasource
                        If curDataSource(0).curGraphTemplateID = curDataSource(i).curGraphTemplateID Then ' inside the current graph template
                            For j = 0 To parVal.GetUpperBound(0) ' find the parRecord with the matching parVal/ParID
                                Dim parRec As Integer = -1
                                ' Linear scan for the first record whose key column equals the Bar
                                ' series value; that single record is the one used for this Bar
                                ' series and data source.
                                For k = 0 To curDataSource(i).Data.GetUpperBound(1) ' loop through the record for a match
                                    If curDataSource(i).Data(parCol(j), k) = parVal(j) Then         ' quick search algorithm for "FIND" parVal
                                        parRec = k
                                        Exit For
                                    End If
                                Next
                                ' calculate the minimum and maximum from depcols
                                If parRec <> -1 Then                                                ' and the for records found...
                                    ' Every cluster column of the matched record widens one shared
                                    ' range, and firstVal makes the first value seen seed both
                                    ' ends. If no record matches at all, minVal and maxVal keep
                                    ' their initial zero.
                                    For k = 0 To depCols.GetUpperBound(0)
                                        If firstVal Then                                            ' and calculate the min and max
                                            firstVal = False
                                            minVal = curDataSource(i).Data(depCols(k), parRec)
                                            maxVal = curDataSource(i).Data(depCols(k), parRec)
                                        Else
                                            If minVal > curDataSource(i).Data(depCols(k), parRec) Then minVal = curDataSource(i).Data(depCols(k), parRec)
                                            If maxVal < curDataSource(i).Data(depCols(k), parRec) Then maxVal = curDataSource(i).Data(depCols(k), parRec)
                                        End If
                                    Next

                                End If
                            Next
                        End If
                    Next ' for each datasource
                    ' set the calc min/max for the Y axis
                    .Axes(1).calcMin = minVal
                    .Axes(1).calcMax = maxVal
                    ' Both axes of the bar template are scaled here, because the harmonizing loop
                    ' below skips bar-series graphs.
                    CalcScale(Graph(curDataSource(0).curGraphTemplateID), 0, CL.ax.wd)
                    CalcScale(Graph(curDataSource(0).curGraphTemplateID), 1, CL.ay1.ht)
                End If
            End With
        Else
            ' First pass: for each data source and axis, build the axis key and the list of
            ' columns plotted on it, then widen that key's range with those columns.
            For i = 0 To curDataSource.GetUpperBound(0)
                For j = 0 To Graph(curDataSource(i).curGraphTemplateID).Axes.GetUpperBound(0)
                    Dim colID() As Integer = {}
                    Dim colTheme() As Integer = {}
                    If j = 0 Then
                        ReDim colID(0)
                        ReDim colTheme(0)
                        colTheme(0) = -1
                        ' GraphType 0 plots against the record index, so the key is RECORDID and
                        ' column -1 tells CalcMinMax to use the record range 0..last index instead
                        ' of a data column.
                        If Graph(curDataSource(i).curGraphTemplateID).GraphType = 0 Then
                            tmpStr = "RECORDID"
                            colID(0) = -1
                        Else
                            If ByUnits Then
                                tmpStr = "X" & Graph(curDataSource(i).curGraphTemplateID).Axes(j).calcUnits       ' set tmpstr to the unit of the current axis
                            Else
                                tmpStr = j.ToString("0")
                            End If
                            colID(0) = Graph(curDataSource(i).curGraphTemplateID).XAxisColID
                        End If
                    Else
                        If ByUnits Then
                            tmpStr = Graph(curDataSource(i).curGraphTemplateID).Axes(j).calcUnits       ' set tmpstr to the unit of the current axis
                        Else
                            tmpStr = j.ToString("0")
                        End If
                        ' find the "used" data columns
                        With Graph(curDataSource(i).curGraphTemplateID)
                            For k = 0 To .SerThm.GetUpperBound(0)
                                Dim pSerThm As clsSerThm = .SerThm(k)
                                ' A series with YAxisID 0 belongs to Axes(1), since Axes(0) is the
                                ' horizontal axis; each matching series adds its Y column to this
                                ' axis.
                                If pSerThm.YAxisID + 1 = j Then
                                    ' if the axes-assignments of the series is pointing to the given axes ID, so its used
                                    ReDim Preserve colID(colID.GetUpperBound(0) + 1)
                                    ReDim Preserve colTheme(colTheme.GetUpperBound(0) + 1)
                                    colID(colID.GetUpperBound(0)) = pSerThm.YColID
                                    colTheme(colTheme.GetUpperBound(0)) = pSerThm.ThemeColID
                                End If
                                pSerThm = Nothing
                            Next
                        End With
                    End If  ' j= 0
                    ' An empty unit becomes Unitless, so all axes without a unit share one key and
                    ' one range.
                    If tmpStr = "" Then tmpStr = Unitless
                    If tmpStr <> "" Then
                        Dim unitFound As Boolean
                        ' Looks the key up among those already seen; ii ends as its index, or
                        ' stays -1 when the key is new and is then appended.
                        For k = 0 To tstr.GetUpperBound(0)          ' count the number of different units first
                            ii = -1
                            If tmpStr = tstr(k) Then
                                ii = k
                                Exit For
                            End If
                        Next
                        If ii = -1 Then
                            ReDim Preserve tstr(tstr.GetUpperBound(0) + 1)
                            ii = tstr.GetUpperBound(0)
                            tstr(ii) = tmpStr
                        End If
                        ' now determine if this units is found inside the tstr thing, to add the min and max-values
                        ' if the value was just allocated it isn't found: otherwise only update min and max
                        unitFound = False
                        ' resize both arrays for later
                        If ii > min.GetUpperBound(0) Then
                            ' A key appended just now has no range yet, so both arrays grow to
                            ' include it and unitFound marks that its first column must seed min
                            ' and max.
                            ReDim Preserve min(ii)
                            ReDim Preserve max(ii)
                            unitFound = True
                        End If
                        ' And binds looser than =, so only column n = 0 of a new key initializes.
                        ' Example: new key "m" with columns 3 and 5: column 3 seeds the range and
                        ' column 5 widens it; for a known key every column only widens.
                        For n = 0 To colID.GetUpperBound(0)
                            CalcMinMax(curDataSource(i), colID(n), min(ii), max(ii), unitFound And n = 0)
                        Next n

                    End If
                Next
            Next
            ' harmonize the axis/Scale-Settings
            ' loop graphs and harmonize the axis-scales in accordance to the scales-axis setting
            For i = 0 To curDataSource.GetUpperBound(0)
                ' Second pass: rebuilds each axis key exactly as the first pass did and copies the
                ' pooled range into the axis before scaling. The key text must match the first
                ' pass, or the axis keeps its previous range.
                Dim mDatasource As clsDataSource = curDataSource(i)
                If Graph(mDatasource.curGraphTemplateID).GraphType <> eGraphType.BarSeries Then
                    For j = 0 To Graph(mDatasource.curGraphTemplateID).Axes.GetUpperBound(0)
                        If j = 0 Then
                            If Graph(curDataSource(i).curGraphTemplateID).GraphType = 0 Then
                                tmpStr = "RECORDID"
                            ElseIf ByUnits Then
                                tmpStr = "X" & Graph(curDataSource(i).curGraphTemplateID).Axes(j).calcUnits
                            Else
                                tmpStr = j.ToString("0")
                            End If
                        Else
                            If ByUnits Then
                                tmpStr = Graph(curDataSource(i).curGraphTemplateID).Axes(j).calcUnits
                                If tmpStr = "" Then tmpStr = Unitless
                            Else
                                tmpStr = j.ToString("0")
                            End If
                        End If
                        If tmpStr <> "" Then
                            For k = 0 To tstr.GetUpperBound(0)
                                If tmpStr = tstr(k) Then
                                    ' The pooled range goes into calcMin/calcMax for CalcScale to
                                    ' pad and round; the horizontal axis is scaled against the
                                    ' x-axis width and every other axis against the first y-axis
                                    ' height.
                                    Graph(mDatasource.curGraphTemplateID).Axes(j).calcMin = min(k)
                                    Graph(mDatasource.curGraphTemplateID).Axes(j).calcMax = max(k)
                                    If j = 0 Then
                                        CalcScale(Graph(mDatasource.curGraphTemplateID), j, CL.ax.wd)
                                    Else
                                        CalcScale(Graph(mDatasource.curGraphTemplateID), j, CL.ay1.ht)
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    mDatasource = Nothing
                End If
            Next
        End If
        ' harmonize the axis/Scale-Settings
        gph = Graph(curDataSource(0).curGraphTemplateID)
        ' Axes of the lead template marked LockXAxis = 1 are forced to one common scale with the
        ' horizontal axis. The smallest calcScale among them wins, so each locked range still fits
        ' its length. Example: x at 2.5 and a locked y at 1.8 both become 1.8.
        Dim bolLockXAxis As Boolean = False
        For i = 1 To gph.Axes.GetUpperBound(0)
            If gph.Axes(i).LockXAxis = 1 Then
                bolLockXAxis = True
                Exit For
            End If
        Next
        If bolLockXAxis = True Then
            Dim minScale As Double = gph.Axes(0).calcScale
            For i = 1 To gph.Axes.GetUpperBound(0)
                If gph.Axes(i).LockXAxis = 1 Then If minScale > gph.Axes(i).calcScale Then minScale = gph.Axes(i).calcScale
            Next
            If bolLockXAxis Then gph.Axes(0).calcScale = minScale
            For i = 1 To gph.Axes.GetUpperBound(0)
                If gph.Axes(i).LockXAxis = 1 Then gph.Axes(i).calcScale = minScale
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rounds the range of Axes(AxisId) to a tidy increment and turns it into calcScale, the
    ''' drawing length per unit along size. Override mode takes the user min and max as given.
    ''' Otherwise value axes (AxisId &gt; 0) are stretched to include zero and padded by 2% at each
    ''' nonzero end, while the horizontal axis keeps its data range. A zero or negative range sets
    ''' calcScale to 0 and skips the increment and divisor work.
    ''' </summary>
    Private Sub CalcScale(ByVal curGraph As clsGraph, ByVal AxisId As Integer, ByVal size As Double)
        Dim addval As Double
        Dim tmpSub As Double
        Dim sd As Single
        Dim tmpUnits As Double
        Dim range As Double
        With curGraph
            ' has the axis to be scaled with predefined min and max values? the swap it
            If .Axes(AxisId).eOverrideScale = eScaleMode.override Then
                .Axes(AxisId).calcMin = .Axes(AxisId).min
                .Axes(AxisId).calcMax = .Axes(AxisId).max
                ' if no unit-scaling is defined? create
            ElseIf AxisId > 0 Then
                ' if the calculated minimum is higher than zero, struct it down to zero
                If .Axes(AxisId).calcMin > 0 Then .Axes(AxisId).calcMin = 0
                If .Axes(AxisId).calcMax < 0 Then .Axes(AxisId).calcMax = 0
                ' otherwise add some area around the graph
                addval = (.Axes(AxisId).calcMax - .Axes(AxisId).calcMin) * 0.02
                ' Worked example: data 3..37 becomes 0..37 after the zero rule, then addval = 0.74
                ' raises the max to 37.74 while the zero minimum stays put.
                If .Axes(AxisId).calcMax <> 0 Then .Axes(AxisId).calcMax += addval
                If .Axes(AxisId).calcMin <> 0 Then .Axes(AxisId).calcMin -= addval
            End If
            ' if no scaling possible, the set the calcScale to zero
            If (.Axes(AxisId).calcMax - .Axes(AxisId).calcMin) <= 0 Then
                .Axes(AxisId).calcScale = 0
            Else
                ' Record-index and bar-series horizontal axes step by exactly 1, because their
                ' ticks are whole records or clusters.
                If AxisId = 0 And (.GraphType = eGraphType.RecordID Or .GraphType = eGraphType.BarSeries) Then .Axes(AxisId).inc = 1 ' only steps of one are allowed for recordId plot
                ' if an manual increment is given, then take it as scale
                If .Axes(AxisId).inc <> 0 Then
                    .Axes(AxisId).calcInc = .Axes(AxisId).inc
                Else
                    ' otherwise determine the distance of min and max
                    range = (.Axes(AxisId).calcMax - .Axes(AxisId).calcMin)
                    ' The automatic increment starts at 1e6 and is divided by 10 until it fits the
                    ' range, then steps down through multiples of 5, 2 and 1 until the range holds
                    ' at least 10 increments. For range 37.74: 1e6 falls to 10; 37.74/10 = 3.77 is
                    ' below 5, so 10/5 = 2; 37.74/2 = 18.9 is not below 10, so calcInc = 2.
                    .Axes(AxisId).calcInc = 1000000.0#
                    ' determine the step value for 10,5,2,1 scaling
                    Do While .Axes(AxisId).calcInc > range And .Axes(AxisId).calcInc > 0
                        .Axes(AxisId).calcInc /= 10#
                    Loop
                    If ((range) / .Axes(AxisId).calcInc < 2) Then .Axes(AxisId).calcInc /= 10#
                    If ((range) / .Axes(AxisId).calcInc < 5) Then .Axes(AxisId).calcInc /= 5#
                    If ((range) / .Axes(AxisId).calcInc < 10) Then .Axes(AxisId).calcInc /= 2#
                    .Axes(AxisId).calcFmt = "#,0"
                    ' A fractional increment gets as many decimals as its text has after "0.",
                    ' e.g. 0.05 gives "0.00"; whole increments keep the thousands-separator
                    ' format.
                    If .Axes(AxisId).calcInc < 1 And .Axes(AxisId).calcInc <> 0 Then
                        .Axes(AxisId).calcFmt = "0." & StrDup(.Axes(AxisId).calcInc.ToString.Length - 2, "0")
                    End If
                End If
                ' calc xmin
                tmpSub = Fix(.Axes(AxisId).calcMin / .Axes(AxisId).calcInc)
                If tmpSub * .Axes(AxisId).calcInc > .Axes(AxisId).calcMin Then
                    .Axes(AxisId).calcMin = (tmpSub - 1) * .Axes(AxisId).calcInc
                Else
                    .Axes(AxisId).calcMin = tmpSub * .Axes(AxisId).calcInc
                End If
                ' calc xmax
                tmpSub = Fix(.Axes(AxisId).calcMax / .Axes(AxisId).calcInc)
                ' The maximum is rounded up the same way: 37.74 with increment 2 gives Fix(18.87)
                ' = 18, and 36 is below 37.74, so the maximum becomes 38 and the axis spans 0..38.
                If tmpSub * .Axes(AxisId).calcInc < .Axes(AxisId).calcMax Then
                    .Axes(AxisId).calcMax = (tmpSub + 1) * .Axes(AxisId).calcInc
                Else
                    .Axes(AxisId).calcMax = tmpSub * .Axes(AxisId).calcInc
                End If
                ' calculate the scale-value between the min and max values and the given distance in x
                .Axes(AxisId).calcScale = size / (.Axes(AxisId).calcMax - .Axes(AxisId).calcMin)
                ' that's it, so now we can calculate the scale divisor, too
                If (.Axes(AxisId).ScaleDivisorUser = 0) And (.Axes(AxisId).calcInc > 0) Then
                    ' Without a user divisor, finds the largest power of ten that divides the
                    ' increment evenly. Increment 5000 passes 1, 10, 100 and 1000 and stops at
                    ' 10000, so labels are divided by 1000. A divisor of 100 or less falls back to
                    ' 1, so increment 50 shows plain values.
                    sd = 1
                    .Axes(AxisId).ScaleDivisorCalc = sd
                    While .Axes(AxisId).calcInc Mod sd = 0
                        .Axes(AxisId).ScaleDivisorCalc = sd
                        sd = sd * 10
                    End While
                    ' if the divisor is less or equal 100, ust show the normal units-values
                    If .Axes(AxisId).ScaleDivisorCalc <= 100 Then .Axes(AxisId).ScaleDivisorCalc = 1
                Else
                    .Axes(AxisId).ScaleDivisorCalc = .Axes(AxisId).ScaleDivisorUser
                End If
            End If  ' if plotSize > 0 then
        End With
        ' error checking: if there is no valid divisor then reset it to 1
        tmpUnits = curGraph.Axes(AxisId).ScaleDivisorCalc
        ' Builds the label suffix from the divisor: 1 gives no suffix, larger values read like " x
        ' 1,000", and fractions keep up to eight decimals. This runs for every axis, including one
        ' whose range gave calcScale 0.
        Select Case tmpUnits
            Case 1
                curGraph.Axes(AxisId).ScaleDivisorDesc = ""
                curGraph.Axes(AxisId).ScaleDivisorCalc = 1
            Case Is < 1     ' values lower than one ==> with decimals
                curGraph.Axes(AxisId).ScaleDivisorDesc = " x " & curGraph.Axes(AxisId).ScaleDivisorCalc.ToString("0.########")
            Case Else       ' values higher than one ==> with thousand-separator
                curGraph.Axes(AxisId).ScaleDivisorDesc = " x " & curGraph.Axes(AxisId).ScaleDivisorCalc.ToString("#,0")
        End Select
    End Sub
    ''' <summary>
    ''' Widens min and max with one column of a data source, where Data is indexed (column, record).
    ''' Values equal to -100000000 are skipped as missing. InitializeFirst makes the first counted
    ''' value seed both bounds instead of comparing it with what the caller passed in. If Data is
    ''' Nothing, both bounds stay as they were.
    ''' </summary>
    Private Sub CalcMinMax(ByVal curDataSource As clsDataSource, ByVal ColID As Integer, ByRef min As Double, ByRef max As Double, ByVal InitializeFirst As Boolean)
        Dim value As Double
        If Not curDataSource.Data Is Nothing Then
            If ColID = -1 Then
                If InitializeFirst Then
                    ' Column -1 stands for the record index, so no scan is needed: the range is 0
                    ' to the highest record index, e.g. 0..99 for 100 records.
                    max = curDataSource.Data.GetUpperBound(1)
                    min = 0
                    InitializeFirst = False
                Else
                    If curDataSource.Data.GetUpperBound(1) > max Then max = curDataSource.Data.GetUpperBound(1)
                    If 0 < min Then min = 0
                End If
            Else
                For k = 0 To curDataSource.Data.GetUpperBound(1)
                    value = curDataSource.Data(ColID, k)
                    If value <> -100000000.0# Then
                        If InitializeFirst Then
                            max = value
                            min = value
                            InitializeFirst = False
                        Else
                            If max < value Then max = value
                            If min > value Then min = value
                        End If
                    End If
                Next
            End If
        End If
    End Sub
#End Region

End Class
