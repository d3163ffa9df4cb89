' Event handlers of the template editor form copy control values into the graph template being
' edited, edtGraph. Axis controls write to the axis at curAxisID, and series controls write to
' every series selected in lstSeries. After a change, each handler asks frmPLOTSY to redraw the
' visible pages, using an eRedraw mask to name the parts affected. Handlers only write while
' tbsEditGraph or grpSeriesTheme is visible, so code that hides the panel can fill controls
' without writing back. Option Compare Text makes string comparisons in this file
' case-insensitive.
Option Compare Text
Partial Public Class frmEditTemplate
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Stores the step on the current axis, then redraws that axis and the graph area.
    ''' </summary>
    Private Sub numScaleStep_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numScaleStep.ValueChanged
        If tbsEditGraph.Visible = True Then
            edtGraph.Axes(curAxisID).inc = numScaleStep.Value
            RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID)
            RefreshPagesVisible(True, eRedraw.Graph)
        End If
    End Sub

    ''' <summary>
    ''' Also guarded by Updating. Checking the box switches the axis to override mode and copies the
    ''' values already in the min and max spinners into the axis, so it takes the limits on screen.
    ''' Unchecking sets normal mode and leaves the stored min and max as they were.
    ''' </summary>
    Private Sub chkMinMax_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMinMax.CheckedChanged
        If Updating = False Then
            numScaleMax.Enabled = chkMinMax.Checked
            numScaleMin.Enabled = chkMinMax.Checked
            lblScaleMin.Enabled = chkMinMax.Checked
            lblScaleMax.Enabled = chkMinMax.Checked
            If tbsEditGraph.Visible = True Then
                If chkMinMax.Checked = True Then
                    edtGraph.Axes(curAxisID).eOverrideScale = eScaleMode.override
                Else
                    edtGraph.Axes(curAxisID).eOverrideScale = eScaleMode.normal
                End If
                If edtGraph.Axes(curAxisID).eOverrideScale = eScaleMode.override Then
                    edtGraph.Axes(curAxisID).max = numScaleMax.Value
                    edtGraph.Axes(curAxisID).min = numScaleMin.Value
                End If
                RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID)
                RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Writes the minimum even when chkMinMax is unchecked, because ValueChanged still fires when
    ''' code sets a disabled spinner.
    ''' </summary>
    Private Sub numScaleMin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numScaleMin.ValueChanged
        If tbsEditGraph.Visible = True Then
            edtGraph.Axes(curAxisID).min = numScaleMin.Value
            RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID)
            RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
        End If
    End Sub

    Private Sub numScaleMax_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numScaleMax.ValueChanged
        If tbsEditGraph.Visible = True Then
            edtGraph.Axes(curAxisID).max = numScaleMax.Value
            RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID)
            RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
        End If
    End Sub




    ''' <summary>
    ''' Rebuilds cmbYAxis from Axes(1) upward, leaving out Axes(0), so combo index k stands for
    ''' Axes(k + 1). With an upper bound of 3 there are three items, "Y1 (units)" to "Y3 (units)",
    ''' at indices 0 to 2. A CurID of -1 leaves nothing selected.
    ''' </summary>
    Private Sub RefreshYAxis(ByVal CurID As Integer)
        Dim tStr As String
        cmbYAxis.Items.Clear()
        For i As Integer = 1 To edtGraph.Axes.GetUpperBound(0)
            tStr = "Y" & i.ToString("0") & " (" & edtGraph.Axes(i).calcUnits & ")"
            cmbYAxis.Items.Add(tStr)
        Next
        If CurID > -1 Then
            cmbYAxis.SelectedIndex = CurID
        End If
    End Sub

    ''' <summary>
    ''' Hides grpSeriesTheme before filling the controls, so the series handlers skip their
    ''' write-back while values are loaded. It is shown again only when a series is selected. With
    ''' several series selected, the first one (SelectedIndex) supplies the values shown.
    ''' </summary>
    Private Sub lstSeries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSeries.SelectedIndexChanged
        grpSeriesTheme.Visible = False

        If lstSeries.SelectedItems.Count > 0 Then
            Dim sThm As clsSerThm
            sThm = edtGraph.SerThm(lstSeries.SelectedIndex)
            lblYAxis.Text = "Y Axis:"
            cmbYPos.SelectedIndex = sThm.YColID
            cmbTheme.SelectedIndex = sThm.ThemeColID
            txtThemeStr.Text = sThm.ThemeString
            numSymbolSize.Value = sThm.ShapeSize

            txtSeriesname.Text = sThm.NameWithFields
            cmbSeriesLineStyle.SelectedIndex = cmbSeriesLineStyle.FindStringExact(sThm.LineType)
            cmbSeriesColor.SelectedIndex = cmbSeriesColor.FindStringExact(sThm.Color)

            ' Starts from no selection, so a shape value not found in the list leaves the combo
            ' empty instead of keeping the previous series' symbol.
            cmbSymbol.SelectedIndex = -1
            For i As Integer = 0 To cmbSymbol.Items.Count - 1
                ' The symbol items hold numeric shape values, so they are compared to ShapeType as
                ' integers.
                If CInt(cmbSymbol.Items.Item(i)) = sThm.ShapeType Then
                    cmbSymbol.SelectedIndex = i
                    Exit For
                End If
            Next

            ' Passing the series' YAxisID selects the matching "Yn" entry, because YAxisID uses
            ' the same zero-based index as cmbYAxis.
            RefreshYAxis(sThm.YAxisID)

            ' Assumes SeriesTypes(i) lines up with item i of cmbSeriesType;
            ' cmbCurveType_SelectedIndexChanged uses the same mapping in reverse.
            cmbSeriesType.SelectedIndex = -1
            For i As Integer = 0 To cmbSeriesType.Items.Count - 1
                If SeriesTypes(i).eType = sThm.SeriesType Then
                    cmbSeriesType.SelectedIndex = i
                    Exit For
                End If
            Next


            sThm = Nothing
            grpSeriesTheme.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Applies the colour to every selected series, storing both the colour name and its index in
    ''' the combo.
    ''' </summary>
    Private Sub cmbColorLine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSeriesColor.SelectedIndexChanged
        If grpSeriesTheme.Visible = True Then
            For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).Color = cmbSeriesColor.Text
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).ColorID = cmbSeriesColor.SelectedIndex
            Next
            RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
            lstSeries.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' IIf stores 1 for checked and 0 for unchecked in LockXAxis.
    ''' </summary>
    Private Sub chkLockScaleX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLockScaleX.CheckedChanged
        If tbsEditGraph.Visible = True Then

            edtGraph.Axes(curAxisID).LockXAxis = IIf(chkLockScaleX.Checked = True, 1, 0)

            RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID)
            RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
        End If
    End Sub

    ''' <summary>
    ''' Skips index -1, which lstSeries_SelectedIndexChanged sets before searching for a match. The
    ''' Axes flag is added to the redraw mask because a change of series type also redraws the axes.
    ''' </summary>
    Private Sub cmbCurveType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSeriesType.SelectedIndexChanged
        If cmbSeriesType.SelectedIndex > -1 Then
            If grpSeriesTheme.Visible = True AndAlso lstSeries.SelectedIndex >= 0 Then

                For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                    edtGraph.SerThm(lstSeries.SelectedIndices(i)).SeriesType = SeriesTypes(cmbSeriesType.SelectedIndex).eType
                Next
                RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend Or eRedraw.Axes)
                lstSeries.Refresh()
            End If
        End If
    End Sub

    Private Sub cmbLineStyleLine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSeriesLineStyle.SelectedIndexChanged
        If grpSeriesTheme.Visible = True Then
            For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).LineType = cmbSeriesLineStyle.Text
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).LineTypeID = cmbSeriesLineStyle.SelectedIndex
            Next
            RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
            lstSeries.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Stores the combo index as YAxisID, so YAxisID 0 means Axes(1). butPromote_Click relies on
    ''' this when it compares YAxisID with the axis number minus 1.
    ''' </summary>
    Private Sub cmbAxis_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbYAxis.SelectedIndexChanged
        If grpSeriesTheme.Visible = True Then
            For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).YAxisID = cmbYAxis.SelectedIndex
            Next
            RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
            lstSeries.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Owner-draws each symbol entry: a preview centred at (Bounds.X + 10, Bounds.Y + 10) with
    ''' radius 6, and the shape name from X + 50. For an item at X = 0, Y = 40, a circle fills the
    ''' rectangle (4, 44, 12, 12).
    ''' </summary>
    Private Sub cmbSymbol_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbSymbol.DrawItem
        Dim sRad As Single = 6
        Dim mcolor As Drawing.SolidBrush
        Dim linePen As Pen
        Dim textBrush As Brush
        e.DrawBackground()
        mcolor = New Drawing.SolidBrush(Color.Red)
        If e.Index <> -1 Then
            Dim s As eShape = cmbSymbol.Items.Item(e.Index)
            ' Bit 1 of e.State is DrawItemState.Selected. Selected rows use a white outline and
            ' white text over the highlight background that DrawBackground painted.
            If Convert.ToBoolean(e.State And 1) Then
                linePen = Drawing.Pens.White
                textBrush = Drawing.Brushes.White
            Else
                linePen = Drawing.Pens.Black
                textBrush = Drawing.Brushes.Black
            End If
            ' Circles are drawn as ellipses. Every other shape comes from MakeShape as points
            ' around the origin, which are then shifted to the item's centre. The filled and
            ' outline flags are tested separately, so a shape can be filled, outlined or both.
            If (s And eShape.circle) = eShape.circle Then
                If (s And eShape.filled) = eShape.filled Then
                    e.Graphics.FillEllipse(mcolor, e.Bounds.X + 10 - sRad, e.Bounds.Y + 10 - sRad, sRad * 2, sRad * 2)
                End If
                If (s And eShape.outline) = eShape.outline Then
                    e.Graphics.DrawEllipse(linePen, e.Bounds.X + 10 - sRad, e.Bounds.Y + 10 - sRad, sRad * 2, sRad * 2)
                End If
            Else
                Dim sShape() As PointF = {}
                MakeShape(sRad, s, sShape)
                Dim tShape(sShape.GetUpperBound(0)) As PointF
                For i As Integer = 0 To tShape.GetUpperBound(0)
                    tShape(i).X = e.Bounds.X + 10 + sShape(i).X
                    tShape(i).Y = e.Bounds.Y + 10 + sShape(i).Y
                Next
                If (s And eShape.filled) = eShape.filled Then
                    e.Graphics.FillPolygon(mcolor, tShape)
                End If
                If (s And eShape.outline) = eShape.outline Then
                    e.Graphics.DrawPolygon(linePen, tShape)
                End If
            End If
            e.Graphics.DrawString(s.ToString(), Font, textBrush, New RectangleF(e.Bounds.X + 50, e.Bounds.Y, e.Bounds.Width - 50, e.Bounds.Height))
            e.DrawFocusRectangle()

        End If
        ' Only the red brush is created here, so it is the only one disposed; the Pens and Brushes
        ' members are shared stock objects.
        mcolor.Dispose()
    End Sub

    ''' <summary>
    ''' Sets the selected shape on every selected series.
    ''' </summary>
    Private Sub cmbSymbol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSymbol.SelectedIndexChanged
        If grpSeriesTheme.Visible = True Then
            For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).ShapeType = CType(cmbSymbol.SelectedItem, eShape)
            Next
            RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
            lstSeries.Refresh()
        End If
    End Sub

    Private Sub numSymbolSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numSymbolSize.ValueChanged
        If grpSeriesTheme.Visible = True Then
            For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).ShapeSize = numSymbolSize.Value
            Next
            RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
            lstSeries.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Converts the list position straight into eGraphType, so the list order must follow the enum
    ''' order. Calls RefreshPagesVisible with Editing False for a full refresh.
    ''' </summary>
    Private Sub lstGraphTemplateType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGraphTemplateType.SelectedIndexChanged
        If grpGraph.Visible = True Then

            edtGraph.GraphType = CType(lstGraphTemplateType.SelectedIndex, eGraphType)
            lstSeries.Refresh()
            EditGraphType()

            RefreshPagesVisible(False)
        End If
    End Sub

    ''' <summary>
    ''' After the theme row is chosen, the rebuilt list selects its last entry, which raises
    ''' lstSeries_SelectedIndexChanged and loads that series into the controls.
    ''' </summary>
    Private Sub cmdThemeSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdThemeSelect.Click
        SelectThemeRow(edtGraph)
        RefreshSeries()
        lstSeries.SelectedIndices.Clear()
        lstSeries.SelectedIndex = lstSeries.Items.Count - 1

        RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
    End Sub

    ''' <summary>
    ''' CYAxisID starts at 1 and adds one for each Bar or Series entry. With two such series it is
    ''' 3, and that value is passed to AddTheme for the new series.
    ''' </summary>
    Private Sub cmdThemeAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdThemeAdd.Click
        Dim CYAxisID As Integer = 1
        For i As Integer = 0 To edtGraph.SerThm.GetUpperBound(0)
            If edtGraph.SerThm(i).SeriesKind = eSeriesKind.Bar Or edtGraph.SerThm(i).SeriesKind = eSeriesKind.Series Then
                CYAxisID += 1
            End If
        Next
        ' Grows SerThm by one slot and keeps the existing entries. An empty array with upper bound
        ' -1 gives CurID 0.
        Dim CurID As Integer = edtGraph.SerThm.GetUpperBound(0) + 1
        ReDim Preserve edtGraph.SerThm(CurID)

        edtGraph.SerThm(CurID) = New clsSerThm


        ' A default theme column of -1 is changed to 0 before AddTheme uses it, and the change
        ' stays on edtGraph.
        If edtGraph.defThemeColID = -1 Then
            edtGraph.defThemeColID = 0
        End If

        AddTheme(edtGraph.SerThm(CurID), edtGraph.GraphType, edtGraph.AppTypeID, edtGraph.defThemeColID, edtGraph.defYAxisColID, CYAxisID)
        RefreshSeries()
        lstSeries.SelectedIndices.Clear()

        ' Selecting the last item, the new series, loads it into the editor controls through
        ' lstSeries_SelectedIndexChanged.
        lstSeries.SelectedIndex = lstSeries.Items.Count - 1

        RefreshPagesVisible(True, eRedraw.Graph Or eRedraw.Legend)
    End Sub

    ''' <summary>
    ''' Subtracts 1, so the first combo entry gives column -1 and index 3 gives column 2. The Y
    ''' column and theme column handlers store the index without this offset.
    ''' </summary>
    Private Sub cmbXaxis_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbXPos.SelectedIndexChanged
        If tbsEditGraph.Visible = True Then
            edtGraph.XAxisColID = cmbXPos.SelectedIndex - 1
            edtGraph.XAxisColname = cmbXPos.Text
            RefreshPagesVisible(True, eRedraw.Axes Or eRedraw.Legend)
        End If
    End Sub

    ''' <summary>
    ''' Stores the Y column index on every selected series and requests a full refresh.
    ''' </summary>
    Private Sub cmbYPos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbYPos.SelectedIndexChanged
        If grpSeriesTheme.Visible = True Then
            For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).YColID = cmbYPos.SelectedIndex
            Next
            RefreshPagesVisible(True)
        End If
    End Sub

    Private Sub cmbTheme_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTheme.SelectedIndexChanged
        If grpSeriesTheme.Visible = True Then
            For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).ThemeColID = cmbTheme.SelectedIndex
            Next
            RefreshPagesVisible(True)
        End If
    End Sub


    ''' <summary>
    ''' With several series selected, typing renames all of them to the same text.
    ''' </summary>
    Private Sub txtCurvename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSeriesname.TextChanged
        If grpSeriesTheme.Visible = True Then
            For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).NameWithFields = txtSeriesname.Text
            Next
            RefreshPagesVisible(True)
        End If
    End Sub

    ''' <summary>
    ''' Trims surrounding spaces before storing the theme string.
    ''' </summary>
    Private Sub txtThemeStr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtThemeStr.TextChanged
        If grpSeriesTheme.Visible = True Then
            For i As Integer = 0 To lstSeries.SelectedIndices.Count - 1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).ThemeString = txtThemeStr.Text.Trim
            Next
            RefreshPagesVisible(True)
        End If
    End Sub

    ''' <summary>
    ''' Marks each selected series by renaming it to a marker, then compacts SerThm in one pass.
    ''' rNum counts the marked entries seen so far, and each unmarked entry moves down by rNum
    ''' places. With five entries and 1 and 3 marked, entry 2 moves to 1 and entry 4 moves to 2, and
    ''' the array shrinks to upper bound 2. The name check is case-insensitive under Option Compare
    ''' Text.
    ''' </summary>
    Private Sub cmdDeleteTheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteTheme.Click
        If grpSeriesTheme.Visible = True Then
            Dim tDelName = "!_DELETE_!"
            For i As Integer = lstSeries.SelectedIndices.Count - 1 To 0 Step -1
                edtGraph.SerThm(lstSeries.SelectedIndices(i)).NameWithFields = tDelName
            Next
            Dim rNum As Integer = 0
            For i As Integer = 0 To edtGraph.SerThm.GetUpperBound(0)
                If edtGraph.SerThm(i).NameWithFields = tDelName Then
                    rNum += 1
                ElseIf rNum > 0 Then
                    edtGraph.SerThm(i - rNum) = edtGraph.SerThm(i)
                End If
            Next
            ' Y axis assignments are recalculated and unused Y axes removed only when something
            ' was deleted, before the list and pages are refreshed.
            If rNum > 0 Then
                ReDim Preserve edtGraph.SerThm(edtGraph.SerThm.GetUpperBound(0) - rNum)
                SetYAxis(edtGraph)
                RemoveUnusedYAxis(edtGraph)
                RefreshSeries()
                RefreshPagesVisible(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the request on to the main form. With no arguments it asks for eRedraw.RefreshAll
    ''' with Editing False.
    ''' </summary>
    Private Sub RefreshPagesVisible(Optional ByVal Editing As Boolean = False, Optional ByVal redraw As eRedraw = eRedraw.RefreshAll)
        frmPLOTSY.RefreshPagesVisible(Editing:=Editing, redraw:=redraw)
    End Sub

    ''' <summary>
    ''' Turns an axis index into a redraw flag: 0 gives Axes, 1 gives Axis1, 2 gives Axis2, each
    ''' combined with additional by addition. Any other index asks for RefreshAll and ignores
    ''' additional.
    ''' </summary>
    Private Sub RefreshPageAxisID(ByRef gr As Graphics, ByVal DataSourceID As Integer, ByVal AxisID As Integer, Optional ByVal additional As eRedraw = 0)
        Select Case AxisID
            Case 0
                frmPLOTSY.RefreshPagesVisible(True, eRedraw.Axes + additional)
            Case 1
                frmPLOTSY.RefreshPagesVisible(True, eRedraw.Axis1 + additional)
            Case 2
                frmPLOTSY.RefreshPagesVisible(True, eRedraw.Axis2 + additional)
            Case Else
                frmPLOTSY.RefreshPagesVisible(True, eRedraw.RefreshAll)
        End Select

    End Sub

    ''' <summary>
    ''' Opens on the Series tab, takes the main form's help namespace, and multiplies the item
    ''' heights of the series list and each colour, line style and font combo by scl.
    ''' </summary>
    Private Sub frmEditTemplate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tbsEditGraph.SelectedTab = tabSeries
        hlp.HelpNamespace = frmPLOTSY.hlp.HelpNamespace

        lstSeries.ItemHeight *= scl
        For i As Integer = 0 To cmbColor.GetUpperBound(0)
            cmbColor(i).ItemHeight *= scl
        Next
        For i As Integer = 0 To cmbLineStyles.GetUpperBound(0)
            cmbLineStyles(i).ItemHeight *= scl
        Next
        For i As Integer = 0 To cmbFont.GetUpperBound(0)
            cmbFont(i).ItemHeight *= scl
        Next

    End Sub

    ''' <summary>
    ''' Appends a new axis with default settings and rebuilds cmbYAxis without a selection. It then
    ''' adds "Yn" to cmbAxes and selects it, which assumes the cmbAxes positions match the Axes
    ''' indices.
    ''' </summary>
    Private Sub butAddYAxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddYAxis.Click
        Dim Aid As Integer = edtGraph.Axes.GetUpperBound(0) + 1
        ReDim Preserve edtGraph.Axes(Aid)
        edtGraph.Axes(Aid) = New clsAxis
        SetAxisDefaults(edtGraph.Axes(Aid), Aid)
        RefreshYAxis(-1)
        cmbAxes.Items.Add("Y" & Aid.ToString("0"))
        cmbAxes.SelectedIndex = Aid
    End Sub

    ''' <summary>
    ''' The button's Tag holds the target axis number. Hiding tbsEditGraph while swapping stops the
    ''' axis handlers writing to edtGraph while cmbAxes changes, and the form shows it again at the
    ''' end. Index 0 and no selection (-1) are skipped.
    ''' </summary>
    Private Sub butPromote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPromote1.Click, butPromote2.Click
        tbsEditGraph.Visible = False
        Dim curay As Integer = CInt(CType(sender, Button).Tag)
        Dim cuAxis As Integer = cmbAxes.SelectedIndex
        If cuAxis >= 1 Then
            If cuAxis <> curay Then
                Dim tAxis As clsAxis
                tAxis = edtGraph.Axes(cuAxis)
                edtGraph.Axes(cuAxis) = edtGraph.Axes(curay)
                edtGraph.Axes(curay) = tAxis
                ' After the swap, each axis keeps title placeholders such as "[Y1Series]" and
                ' "[Y1Unit]" that name its old slot. These are renamed to the new slot number,
                ' with each axis's own placeholders replaced once.
                edtGraph.Axes(cuAxis).TitleText = edtGraph.Axes(cuAxis).TitleText.Replace("[Y" & curay.ToString("0") & "Series]", "[Y" & cuAxis.ToString("0") & "Series]")
                edtGraph.Axes(curay).TitleText = edtGraph.Axes(curay).TitleText.Replace("[Y" & cuAxis.ToString("0") & "Series]", "[Y" & curay.ToString("0") & "Series]")
                edtGraph.Axes(cuAxis).TitleText = edtGraph.Axes(cuAxis).TitleText.Replace("[Y" & curay.ToString("0") & "Unit]", "[Y" & cuAxis.ToString("0") & "Unit]")
                edtGraph.Axes(curay).TitleText = edtGraph.Axes(curay).TitleText.Replace("[Y" & cuAxis.ToString("0") & "Unit]", "[Y" & curay.ToString("0") & "Unit]")
                ' Only series with SeriesKind 0 are moved to the other axis, and YAxisID holds the
                ' axis number minus 1. Promoting axis 3 to axis 1 changes YAxisID 2 to 0 and 0 to
                ' 2.
                For i As Integer = 0 To edtGraph.SerThm.GetUpperBound(0)
                    If edtGraph.SerThm(i).SeriesKind = 0 Then
                        If edtGraph.SerThm(i).YAxisID = cuAxis - 1 Then
                            edtGraph.SerThm(i).YAxisID = curay - 1
                        ElseIf edtGraph.SerThm(i).YAxisID = curay - 1 Then
                            edtGraph.SerThm(i).YAxisID = cuAxis - 1
                        End If
                    End If
                Next

                cmbAxes.SelectedIndex = curay
            End If

        End If
        tbsEditGraph.Visible = True

    End Sub

    ''' <summary>
    ''' A divisor that is not numeric is stored as 0. Only the current axis is redrawn.
    ''' </summary>
    Private Sub cmbDivisor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDivisor.SelectedIndexChanged
        If tbsEditGraph.Visible = True Then
            If IsNumeric(cmbDivisor.Text) Then
                edtGraph.Axes(curAxisID).ScaleDivisorUser = CDbl(cmbDivisor.Text)
            Else
                edtGraph.Axes(curAxisID).ScaleDivisorUser = 0
            End If
            RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID)
        End If
    End Sub

    ''' <summary>
    ''' Index 0, or no selection, clears the scale format; any other entry stores its text as the
    ''' format.
    ''' </summary>
    Private Sub cmbFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFormat.SelectedIndexChanged
        If tbsEditGraph.Visible = True Then
            If cmbFormat.SelectedIndex < 1 Then
                edtGraph.Axes(curAxisID).ScaleFormat = ""
            Else
                edtGraph.Axes(curAxisID).ScaleFormat = cmbFormat.Text
            End If
            RefreshPageAxisID(pc(grpID).gr, grpID, curAxisID)
        End If
    End Sub


    ''' <summary>
    ''' Stores the name without redrawing any page.
    ''' </summary>
    Private Sub txtGraphName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGraphName.TextChanged
        If tbsEditGraph.Visible = True Then
            edtGraph.Name = txtGraphName.Text
        End If
    End Sub

    Private Sub grpSeriesTheme_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpSeriesTheme.Enter

    End Sub

End Class
