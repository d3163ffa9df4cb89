' Renders the selected graph to screen or printer and handles file loading, form startup and
' shutdown, the template list and printing for the main form. RefreshCurrentPage does the drawing:
' it picks the runs to plot, gives matching axes one common scale, then draws title, axes, frame,
' data, legend and borders as a redraw bitmask selects. Printing resets glbCurPage to -1, and
' pd_PrintPage recomputes the layout in printer mode and draws one run per page; afterwards the
' screen layout is recomputed. The Tag of lstGraphTemplate works as a busy flag, so a selection
' made in code does not call SelectGraphTemplate a second time. Option Compare Text makes string =
' comparisons ignore case, so file extensions and axis units match whatever their case.
Option Compare Text

Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.IO.Directory

Partial Public Class frmPLOTSY
    Inherits System.Windows.Forms.Form

#Region "Constants"

#End Region

#Region "Global Variables"


#End Region

#Region "Controls"

#End Region


#Region "Enumerations"

#End Region


#Region "Drawing"


#End Region


#Region "RefreshPage"

    ''' <summary>
    ''' Draws the page for run curRunID, or for all matching runs in overlay mode, onto gr and
    ''' returns True once drawing has started. redraw is a bitmask of eRedraw parts; the default
    ''' 1023 means a full redraw that clears the background first, while any other value repaints
    ''' only the chosen parts and passes True to the draw helpers as a partial flag.
    ''' </summary>
    Private Function RefreshCurrentPage(ByRef gr As Graphics, ByVal curRunID As Integer, Optional ByVal redraw As eRedraw = 1023) As Boolean

        Dim drawing As Boolean = False

        ' Nothing is drawn, and False is returned, unless there is a Graphics, a selected graph, a
        ' selected layout and at least one data source.
        If gr IsNot Nothing _
            AndAlso glbGraphID <> -1 _
            AndAlso curLayoutID <> -1 _
            AndAlso curDataSource.GetUpperBound(0) <> -1 Then

            gr.SmoothingMode = SmoothingMode.AntiAlias
            gr.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            gr.TextContrast = 4

            gr.ResetTransform()
            ' Layout coordinates are divided by CL.scale, so every later drawing call uses layout
            ' units.
            gr.ScaleTransform(1 / CL.scale, 1 / CL.scale)

            drawing = True

            ' Only a full redraw clears the whole surface; partial redraws erase just their own
            ' regions further down.
            If redraw = 1023 Then gr.Clear(Colours(Graph(glbGraphID).BackgroundColourID).colour)

            Dim i As Integer
            ' Units are computed for every graph template, not only the ones used here, because
            ' the overlay filter below compares the units of any run's template.
            For i = 0 To Graph.GetUpperBound(0)
                CalcUnits(Graph(i))
            Next

            Dim CurScaleUnits As String
            Dim ds() As clsDataSource

            ' Overlay keeps only runs whose template X axis has the same units as the first kept run's.
            ' Runs without a template are skipped. If none qualify, n stays -1 and ds becomes
            ' empty, which the check below catches.
            If curDisplayMode = eDisplayMode.Overlay Then
                ReDim ds(curDataSource.GetUpperBound(0))

                Dim n As Integer = -1

                For i = 0 To curDataSource.GetUpperBound(0)
                    If curDataSource(i).curGraphTemplateID = -1 Then
                        SetDataSourceCurGraphTemplate(curDataSource(i))
                    End If
                    If (curDataSource(i).curGraphTemplateID <> -1) _
                            AndAlso (n = -1 OrElse Graph(curDataSource(i).curGraphTemplateID).Axes(0).calcUnits = Graph(ds(0).curGraphTemplateID).Axes(0).calcUnits) Then
                        n += 1
                        ds(n) = curDataSource(i)
                    End If
                Next
                ReDim Preserve ds(n)

            Else
                ' Outside overlay mode only the requested run is drawn.
                ReDim ds(0)
                ds(0) = curDataSource(curRunID)
            End If

            If ds.GetUpperBound(0) <> -1 _
            AndAlso ds(0).curGraphTemplateID <> -1 Then

                ' With chkScale checked, axis ranges come from every loaded data source, so each
                ' page of a multi-run print shares the same ranges; otherwise only the runs being
                ' drawn count.
                If chkScale.Checked Then
                    CalcAllAxis(curDataSource, True)
                Else
                    CalcAllAxis(ds, True)
                End If

                ' The smallest nonzero scale among the X axes and X-locked axes that share the
                ' first template's X units becomes the common scale. For example, X scales 2.0 and
                ' 1.5 in the same units both become 1.5, so a given X distance takes the same
                ' length on every run.
                Dim CurScaleValue As Double = Graph(ds(0).curGraphTemplateID).Axes(0).calcScale
                CurScaleUnits = Graph(ds(0).curGraphTemplateID).Axes(0).calcUnits

                For i = 0 To ds.GetUpperBound(0)
                    With Graph(ds(i).curGraphTemplateID)
                        For n As Integer = 0 To .Axes.GetUpperBound(0)
                            ' Only axis 0, or an axis whose LockXAxis is 1, takes part, and only
                            ' when its units equal those of the first X axis.
                            If (CurScaleUnits = .Axes(n).calcUnits) And ((n = 0) Or (.Axes(n).LockXAxis = 1)) Then
                                If (.Axes(n).calcScale <> 0) AndAlso (.Axes(n).calcScale < CurScaleValue) Then
                                    CurScaleValue = .Axes(n).calcScale
                                End If
                            End If
                        Next
                    End With

                Next
                ' Axes that had a scale of zero are also set to the common value here, although
                ' they were left out when the minimum was found.
                For i = 0 To ds.GetUpperBound(0)
                    With Graph(ds(i).curGraphTemplateID)
                        For n As Integer = 0 To .Axes.GetUpperBound(0)
                            If (CurScaleUnits = .Axes(n).calcUnits) And ((n = 0) Or (.Axes(n).LockXAxis = 1)) Then
                                .Axes(n).calcScale = CurScaleValue
                            End If
                        Next
                    End With
                Next

                ' Each part is drawn only when its bit is set in redraw.
                If (redraw And eRedraw.Title) = eRedraw.Title Then
                    DrawTitle(gr, ds, redraw <> 1023)
                End If

                If (redraw And eRedraw.Xaxis) = eRedraw.Xaxis Then
                    DrawAxis(gr, 0, ds, redraw <> 1023)
                End If

                If (redraw And eRedraw.Y1axis) = eRedraw.Y1axis Then
                    DrawAxis(gr, 1, ds, redraw <> 1023)
                End If
                If (redraw And eRedraw.Y2axis) = eRedraw.Y2axis Then
                    DrawAxis(gr, 2, ds, redraw <> 1023)
                End If

                If (redraw And eRedraw.Graph) = eRedraw.Graph Then
                    ' On a partial redraw the plot area is filled with WhiteSmoke to erase the
                    ' previous plot before the grids and data are drawn again.
                    If redraw <> 1023 Then
                        Dim re As RectangleF
                        PosToRectF(CL.drw, re)
                        gr.FillRectangle(Brushes.WhiteSmoke, re)
                    End If

                    DrawGrid(gr, Graph(ds(0).curGraphTemplateID), 0)
                    DrawGrid(gr, Graph(ds(0).curGraphTemplateID), 1)
                    DrawGrid(gr, Graph(ds(0).curGraphTemplateID), 2)

                    Dim p As Pen = New Pen(Colours(Graph(ds(0).curGraphTemplateID).FrameColourID).colour, CSng(LineStyle(Graph(ds(0).curGraphTemplateID).FrameLineTypeID).Thickness))
                    p.DashStyle = LineStyle(Graph(ds(0).curGraphTemplateID).FrameLineTypeID).LineTypeID
                    p.EndCap = LineCap.Round
                    p.StartCap = LineCap.Round

                    ' By default the X frame line spans the whole X axis box. If either Y axis is
                    ' locked to X, it spans only (calcMax - calcMin) * calcScale of the X axis,
                    ' which is the data range at the common scale.
                    Dim xWd As Single = CL.ax.wd
                    If (Graph(ds(0).curGraphTemplateID).Axes.GetUpperBound(0) >= 1) Then
                        If (Graph(ds(0).curGraphTemplateID).Axes(1).LockXAxis = 1) Then xWd = CSng((Graph(ds(0).curGraphTemplateID).Axes(0).calcMax - Graph(ds(0).curGraphTemplateID).Axes(0).calcMin) * Graph(ds(0).curGraphTemplateID).Axes(0).calcScale)
                    End If
                    If (Graph(ds(0).curGraphTemplateID).Axes.GetUpperBound(0) >= 2) Then
                        If (Graph(ds(0).curGraphTemplateID).Axes(2).LockXAxis = 1) Then xWd = CSng((Graph(ds(0).curGraphTemplateID).Axes(0).calcMax - Graph(ds(0).curGraphTemplateID).Axes(0).calcMin) * Graph(ds(0).curGraphTemplateID).Axes(0).calcScale)
                    End If
                    gr.DrawLine(p, CL.ax.x, CL.ax.y, CL.ax.x + xWd, CL.ax.y)

                    ' The Y1 frame line is drawn upward from the bottom of its box, so a locked Y1
                    ' axis gets a shorter line that still starts at the origin.
                    Dim yHT1 As Single = CL.ay1.ht
                    If (Graph(ds(0).curGraphTemplateID).Axes.GetUpperBound(0) >= 1) Then
                        If (Graph(ds(0).curGraphTemplateID).Axes(1).LockXAxis = 1) Then yHT1 = CSng((Graph(ds(0).curGraphTemplateID).Axes(1).calcMax - Graph(ds(0).curGraphTemplateID).Axes(1).calcMin) * Graph(ds(0).curGraphTemplateID).Axes(1).calcScale)
                    End If
                    gr.DrawLine(p, CL.ay1.x + CL.ay1.wd, CL.ay1.y + CL.ay1.ht - yHT1, CL.ay1.x + CL.ay1.wd, CL.ay1.y + CL.ay1.ht)

                    ' The Y2 frame line is drawn only when the template has a third axis with a
                    ' usable scale, that is, neither NaN nor zero.
                    If (Graph(ds(0).curGraphTemplateID).Axes.GetUpperBound(0) >= 2) _
                    AndAlso (Not Double.IsNaN(Graph(ds(0).curGraphTemplateID).Axes(2).calcScale)) _
                    AndAlso (Graph(ds(0).curGraphTemplateID).Axes(2).calcScale <> 0) Then
                        With CL
                            Dim yHT2 As Single = CL.ay2.ht
                            If (Graph(ds(0).curGraphTemplateID).Axes(2).LockXAxis = 1) Then yHT2 = CSng((Graph(ds(0).curGraphTemplateID).Axes(2).calcMax - Graph(ds(0).curGraphTemplateID).Axes(2).calcMin) * Graph(ds(0).curGraphTemplateID).Axes(2).calcScale)
                            gr.DrawLine(p, .ay2.x, .ay2.y + .ay2.ht - yHT2, .ay2.x, .ay2.y + .ay2.ht)
                        End With
                    End If

                    p.Dispose()

                    ' The first run's template decides between the bar-series painter and the
                    ' ordinary painter for every run drawn.
                    If Graph(ds(0).curGraphTemplateID).GraphType = eGraphType.BarSeries Then
                        DrawGraphSeriesBar(gr, ds)
                    Else
                        DrawGraph(gr, ds)
                    End If

                End If

                ' In graph-only layouts the legend and the layout borders are left out.
                If CL.GraphOnly = False Then
                    If CL.eLegend <> eLegend.Off _
                    AndAlso (redraw And eRedraw.Legend) = eRedraw.Legend Then

                        If redraw <> 1023 Then
                            Dim re As RectangleF
                            PosToRectF(CL.lgd, re)
                            gr.FillRectangle(Brushes.WhiteSmoke, re)
                        End If

                        DrawLegend(gr, ds)
                    End If

                    'draw borders
                    Dim pn As Pen
                    ' Each border takes its colour, dash style and width from the layout item it
                    ' refers to.
                    For i = 0 To CL.border.GetUpperBound(0)
                        With CL.border(i)
                            pn = New Pen(Colours(Layouts(curLayoutID).item(.ItemID).ColourID).colour)
                            pn.DashStyle = LineStyle(Layouts(curLayoutID).item(.ItemID).LineStyleID).LineTypeID
                            pn.Width = CSng(LineStyle(Layouts(curLayoutID).item(.ItemID).LineStyleID).Thickness)
                            gr.DrawRectangle(pn, .x, .y, .wd, .ht)
                            pn.Dispose()
                        End With
                    Next

                End If

            End If

        End If

        ' Returns True even when no run had a template, once the guard at the top has passed.
        Return drawing

    End Function


    ''' <summary>
    ''' Prints one page per data source. glbCurPage must be -1 before printing starts, since each
    ''' call adds one before drawing, so the first page shows run 0.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)

        Dim hardX As Single = 0
        Dim hardY As Single = 0

        ev.Graphics.ResetTransform()
        ' The printer Graphics measures in hundredths of an inch, and a page scale of 1/10 makes
        ' one unit a thousandth of an inch.
        ev.Graphics.PageScale = 1 / 10

        ' Hard margins, given in hundredths of an inch, are multiplied by 10 to match that unit
        ' and negated, which moves the layout back to the physical page corner. Print preview
        ' already draws from the page corner, so it gets no offset.
        If docPrint.PrintController.IsPreview = False Then
            hardX = -ev.PageSettings.HardMarginX * 10
            hardY = -ev.PageSettings.HardMarginY * 10
        End If

        CalcPageLayout(curLayoutID, hardX, hardY)
        CalcGraphLayout(curLayoutID, glbGraphID, False, eMode.printer)

        ' The layout is computed in printer mode before the page counter moves on.
        glbCurPage += 1

        If glbCurPage <= curDataSource.GetUpperBound(0) Then
            RefreshCurrentPage(ev.Graphics, glbCurPage)
        End If

        ' With 3 sources (upper bound 2), pages 0, 1 and 2 report more pages as True, True, False.
        ' Overlay mode draws every matching run on one page, so it always stops after the first.
        If optOverlay.Checked = False Then
            ev.HasMorePages = glbCurPage < curDataSource.GetUpperBound(0)
        Else
            ev.HasMorePages = False
        End If

    End Sub

#End Region


#Region "Import Data Files"


    ''' <summary>
    ''' Every file dropped on the form is loaded in turn through LoadFile.
    ''' </summary>
    Private Sub frmPLOTSY_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            For Each fullPath As String In DirectCast(e.Data.GetData(DataFormats.FileDrop), Array)
                LoadFile(fullPath)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Chooses the loader by file extension. Data files are loaded and selected in lstDataSource. A
    ''' loaded graph template refreshes the template list with that template selected. Unknown
    ''' extensions show a message.
    ''' </summary>
    Private Sub LoadFile(ByVal fullPath As String)

        Dim ds As clsDataSource = Nothing
        Dim gr As Integer = -1
        Dim msg As String = ""

        Dim Ext As String = ""
        ' The extension is taken from the last dot anywhere in the path, dot included. A path
        ' without a dot gives an empty extension and falls through to the error message.
        If fullPath.LastIndexOf(".") >= 0 Then Ext = fullPath.Substring(fullPath.LastIndexOf("."))
        If Ext = ".gph" Then
            ds = GetDataSource(fullPath, lstDataSource, Nothing)
            LoadDataSource(ds)
            ' For .gph files the template is read from the same file, but only when the data
            ' source loaded, and before the source is selected so that the selection uses it.
            If ds IsNot Nothing Then gr = LoadGraphTemplate(fullPath)
            lstDataSource.SelectedItem = ds
        ElseIf Ext = ".tdt" _
        OrElse Ext = ".rgm" Then
            ds = GetDataSource(fullPath, lstDataSource, Nothing)
            LoadDataSource(ds)
            lstDataSource.SelectedItem = ds
        ElseIf Ext = ".grt" Then
            gr = LoadGraphTemplate(fullPath)
        ElseIf Ext = ".txt" _
                OrElse Ext = ".csv" _
                OrElse Ext = ".cst" _
                OrElse Ext = ".sum" _
                OrElse Ext = ".dat" Then

            ' Import can yield several data sources from a single file; each is selected in turn,
            ' so the last one stays selected.
            For Each d As clsDataSource In ImportFiles(New String() {fullPath})
                lstDataSource.SelectedItem = d
            Next

        Else
            msg = msg & "Can't load file: " & fullPath & nl
        End If

        If msg <> "" Then
            MessageBox.Show(msg)
        End If

        ' gr stays -1 unless a template was loaded, so the template list is refreshed only after a
        ' template load.
        If gr >= 0 Then RefreshGraph(gr)

    End Sub

    ''' <summary>
    ''' File drops are accepted with the Move effect; other data keeps whatever effect it already
    ''' has.
    ''' </summary>
    Private Sub frmPLOTSY_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub
#End Region


#Region "Form"

    ''' <summary>
    ''' Releases the page bitmaps and Graphics objects held in pc, bm and gr. If OnExitDeleteTemp is
    ''' set, it also deletes every .tdt and .tcl file in the temp folder.
    ''' </summary>
    Private Sub frmPLOTSY_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim i As Integer
        For i = 0 To pc.GetUpperBound(0)
            With pc(i)
                If .bt IsNot Nothing Then .bt.Dispose()
                If .gr IsNot Nothing Then .gr.Dispose()
            End With
        Next
        If bm IsNot Nothing Then bm.Dispose()
        If gr IsNot Nothing Then gr.Dispose()

        If OnExitDeleteTemp = True Then
            Dim FileList() As String

            FileList = IO.Directory.GetFiles(pathTemp, "*.tdt")
            For i = 0 To FileList.GetUpperBound(0)
                IO.File.Delete(FileList(i))
            Next
            FileList = IO.Directory.GetFiles(pathTemp, "*.tcl")
            For i = 0 To FileList.GetUpperBound(0)
                IO.File.Delete(FileList(i))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Sets up display scaling, registry keys, folders, styles, layouts and templates, then starts
    ''' timStart. The form closes early if the temp folder cannot be created.
    ''' </summary>
    Private Sub frmPlotsy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim gx As Graphics = CreateGraphics()
        ' scl is the screen DPI over 96, so at 144 DPI it is 1.5 and the list item heights grow by
        ' half.
        scl = gx.DpiX / 96.0F
        gx.Dispose()

        rgkPlotsy = My.Computer.Registry.CurrentUser.CreateSubKey(PlotsyCurUserKey)
        rgkRecentFiles = My.Computer.Registry.CurrentUser.CreateSubKey(PlotsyCurUserKey & "\Recent Graph Templates")

        ' The Tags must hold a string before any selection event fires, because the handlers call
        ' Tag.ToString, and "" means the list is not busy.
        lstDataSource.Tag = ""
        lstGraphTemplate.Tag = ""

        lstDataSource.ItemHeight = CInt(lstDataSource.ItemHeight * scl)
        lstGraphTemplate.ItemHeight = CInt(lstGraphTemplate.ItemHeight * scl)

        SplitContainer1.Panel1MinSize = butEditGraphType.Left + butEditGraphType.Width + butNewGraphType.Left + grpGraph.Left + 2

        docPrint.DefaultPageSettings.Landscape = True

        glbTitle = "Plotsy"
        Me.Text = glbTitle

        glbGraphID = -1

        pathTemp = My.Computer.FileSystem.SpecialDirectories.Temp
        pathUser = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        pathProg = Application.StartupPath

        ' Every path ends in a backslash so that folder and file names can be appended directly;
        ' the temp and user paths then get their own Appname subfolder.
        If pathTemp.EndsWith("\") = False Then pathTemp = pathTemp & "\"
        If pathUser.EndsWith("\") = False Then pathUser = pathUser & "\"
        If pathProg.EndsWith("\") = False Then pathProg = pathProg & "\"

        If pathImport.EndsWith("\") = False Then pathImport = pathImport & "\"
        If pathTemplates.EndsWith("\") = False Then pathTemplates = pathTemplates & "\"

        pathUser = pathUser & Appname & "\"
        pathTemp = pathTemp & Appname & "\"

        pathImport = pathUser
        pathTemplates = pathUser & "templates\"

        ' Only .tdt files last written more than 30 seconds ago are deleted.
        If OnLoadDeleteTemp = True AndAlso IO.Directory.Exists(pathTemp) Then
            Dim LesserDT As DateTime = DateAdd(DateInterval.Second, -30, Now())
            Dim FileList() As String = IO.Directory.GetFiles(pathTemp, "*.tdt")
            For f As Integer = 0 To FileList.GetUpperBound(0)
                If IO.File.GetLastWriteTime(FileList(f)) < LesserDT Then
                    IO.File.Delete(FileList(f))
                End If
            Next
        End If

        hlp.HelpNamespace = pathProg & "Plotsy.chm"

        If IO.Directory.Exists(pathTemp) = False Then
            My.Computer.FileSystem.CreateDirectory(pathTemp)
        End If
        If IO.Directory.Exists(pathUser) = False Then
            My.Computer.FileSystem.CreateDirectory(pathUser)
        End If
        If IO.Directory.Exists(pathTemplates) = False Then
            My.Computer.FileSystem.CreateDirectory(pathTemplates)
        End If

        ' A stored ImportPath from the registry overrides the default, which is the user folder.
        pathImport = rgkPlotsy.GetValue("ImportPath", pathImport).ToString()

        ' The form closes, and loads nothing more, when the temp folder still does not exist.
        If IO.Directory.Exists(pathTemp) = False Then
            MessageBox.Show("Temp path wasn't created: " & pathTemp)
            Me.Close()
            Exit Sub
        End If

        If IO.File.Exists(pathProg & "style.txt") Then
            LoadStyles(pathProg, "style.txt")
        End If

        If IO.Directory.Exists(pathProg) Then
            ' Program-folder layouts load before user layouts.
            For Each lay As String In IO.Directory.GetFiles(pathProg, "*.lay")
                LoadLayout(pathProg, IO.Path.GetFileName(lay))
            Next
        End If

        If IO.Directory.Exists(pathUser) Then
            For Each lay As String In IO.Directory.GetFiles(pathUser, "*.lay")
                LoadLayout(pathUser, IO.Path.GetFileName(lay))
            Next
        End If

        LoadTemplates()

        cmbLayout.Enabled = True
        optOverlay.Enabled = True
        chkScale.Enabled = True

        RefreshLayout()

        EnableButtons()

        grpGraph.Width = CInt(SplitContainer1.Panel1.Width - grpGraph.Left)
        grpRun.Width = CInt(SplitContainer1.Panel1.Width - grpRun.Left)

        LoadScreenLayoutDefaults()

        timStart.Enabled = True
        ' Mono lays the menu and the toolbar out in two rows but sizes the panel for one, and moves
        ' the toolbar's later buttons into an overflow that it never shows.
        ToolStripContainer1.TopToolStripPanel.MinimumSize = New Size(0, mnuMain.Height + mnuToolStrip.Height)
        ' The toolbar width is set to the sum of its grip, padding, item widths and item margins,
        ' so every button fits on one row.
        Dim ToolStripWidth As Integer = mnuToolStrip.GripRectangle.Right + mnuToolStrip.Padding.Horizontal
        For Each tsItem As ToolStripItem In mnuToolStrip.Items
            ToolStripWidth += tsItem.Width + tsItem.Margin.Horizontal
        Next
        mnuToolStrip.Width = ToolStripWidth

    End Sub

    ''' <summary>
    ''' Loads the files named on the command line, sets up monitoring, then selects the first data
    ''' source if there is one.
    ''' </summary>
    Private Sub Startup()

        Dim s As String

        'command line files
        For Each s In My.Application.CommandLineArgs
            LoadFile(s)
        Next

        AddTempMonitor()
        LoadMonitor(pathUser, "monitor.dat")

        UpdateMonitoring()

        'select first datafile
        If lstDataSource.Items.Count > 0 Then
            ' ShowMonitorColumn is set before the selection changes, so the list is redrawn with
            ' the column already decided.
            ShowMonitorColumn = HasMultipleDatasources()
            lstDataSource.SelectedItems.Clear()
            lstDataSource.SelectedItem = lstDataSource.Items(0)
        End If

    End Sub

    ''' <summary>
    ''' Rebinds lstGraphTemplate to Graph and selects SelectID. While Tag is "BUSY" the
    ''' SelectedIndexChanged handler does nothing, so SelectGraphTemplate runs once, at the end,
    ''' with the clamped index.
    ''' </summary>
    Private Sub RefreshGraph(ByVal SelectID As Integer)

        lstGraphTemplate.Tag = "BUSY"

        lstGraphTemplate.DataSource = Graph

        lstGraphTemplate.Refresh()

        ' A negative index becomes -1, which means no selection. An index past the end becomes the
        ' last item, so 9999 with 5 templates selects index 4.
        If SelectID < 0 Then
            SelectID = -1
        End If
        If SelectID >= lstGraphTemplate.Items.Count Then
            SelectID = lstGraphTemplate.Items.Count - 1
        End If

        lstGraphTemplate.SelectedIndices.Clear()
        lstGraphTemplate.SelectedIndex = SelectID

        lstGraphTemplate.Tag = ""

        SelectGraphTemplate(SelectID)

    End Sub

    Private Sub cmdGraphTypeNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNewGraphType.Click, tsmNewGraphType.Click, butNewGraphType.Click, tscNewGraphTemplate.Click
        CreateNewCustomGraph()
    End Sub

    ''' <summary>
    ''' Builds a new template from the first data source's columns and app type, then lets the user
    ''' pick its series. Needs at least one data source, since curDataSource(0) is read without a
    ''' check.
    ''' </summary>
    Friend Sub CreateNewCustomGraph()
        'save previous selected graph
        Dim LastGraphID As Integer = glbGraphID

        'new custom graph is added and selected, at the end of the list

        Dim i As Integer = NewGraph(curDataSource(0).ViewColStr, curDataSource(0).AppTypeID)
        If i <> -1 Then

            'set the new graphs default units
            SetGraphDefaults(i, curDataSource(0).GraphXAxisColID, curDataSource(0).GraphThemeColID)

            glbGraphID = i

            SelectSeries(Graph(glbGraphID))

            ' If no series were picked, the last element of Graph, where the new template was
            ' appended, is removed and the previous selection is restored. Otherwise the list is
            ' refreshed with 9999 so that the new last template is selected.
            If Graph(glbGraphID).SerThm.GetUpperBound(0) = -1 Then
                ReDim Preserve Graph(Graph.GetUpperBound(0) - 1)
                glbGraphID = LastGraphID
            Else
                RefreshGraph(9999)
                RefreshPagesVisible(False, 1023)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Prints every page after the print dialog is confirmed, in landscape when the layout's paper
    ''' is wider than it is tall.
    ''' </summary>
    Private Sub tsPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrint.Click, tsmPrintGraph.Click

        ' pd_PrintPage adds one before drawing, so the first page printed is run 0.
        glbCurPage = -1

        If diaPrint.ShowDialog() = Windows.Forms.DialogResult.OK Then

            With docPrint
                .PrinterSettings.DefaultPageSettings.Landscape = (CL.paperWd > CL.paperHT)
                .DefaultPageSettings.Landscape = (CL.paperWd > CL.paperHT)

                .DocumentName = "PLOTSY"

                ' The handler is attached only while printing, so it is never attached twice and
                ' later prints run it once per page.
                AddHandler .PrintPage, AddressOf pd_PrintPage
                .Print()
                RemoveHandler .PrintPage, AddressOf pd_PrintPage
            End With

            ' pd_PrintPage left the layout in printer mode with margin offsets, so the screen
            ' layout is recomputed and the pages are redrawn.
            CalcPageLayout(curLayoutID, 0, 0)
            CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
            RefreshPagesVisible(False, 1023)

        End If


    End Sub

    ''' <summary>
    ''' Same setup as printing, but the pages are drawn by the preview dialog; the handler stays
    ''' attached only while that dialog is open.
    ''' </summary>
    Private Sub tsPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrintPreview.Click, tsmPrintPreview.Click

        glbCurPage = -1

        With docPrint
            .PrinterSettings.DefaultPageSettings.Landscape = (CL.paperWd > CL.paperHT)
            .DefaultPageSettings.Landscape = (CL.paperWd > CL.paperHT)
            .DocumentName = "PLOTSY"
            AddHandler .PrintPage, AddressOf pd_PrintPage
            diaPrintPreview.ShowDialog()
            RemoveHandler .PrintPage, AddressOf pd_PrintPage
        End With

        CalcPageLayout(curLayoutID, 0, 0)
        CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
        RefreshPagesVisible(False, 1023)

    End Sub

    ''' <summary>
    ''' Draws each template name in grey when no data is loaded or when the template's app type
    ''' differs from the first data source's, in white when selected, and in black otherwise.
    ''' </summary>
    Private Sub lstGraphTemplate_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstGraphTemplate.DrawItem
        e.DrawBackground()

        If e.Index <> -1 Then
            Dim l As clsGraph = Graph(e.Index)

            Dim pn As Pen
            Dim br As Brush
            ' The first two tests are checked before selection, so a grey template stays grey even
            ' when it is selected.
            If curDataSource.GetUpperBound(0) = -1 Then
                pn = Pens.LightGray
                br = Brushes.LightGray
            ElseIf Graph(e.Index).AppTypeID <> curDataSource(0).AppTypeID Then
                pn = Pens.LightGray
                br = Brushes.LightGray
            ElseIf CBool(e.State And DrawItemState.Selected) Then
                pn = Pens.White
                br = Brushes.White
            Else
                pn = Pens.Black
                br = Brushes.Black
            End If

            Dim AppIco As Integer = 0
            If l.AppTypeID <> -1 Then
                With AppInfo(l.AppTypeID)
                End With
            End If


            e.Graphics.DrawString(l.ToString, _
                                  e.Font, br, _
                                  New RectangleF(e.Bounds.X + AppIco, _
                                      e.Bounds.Y, e.Bounds.Width - AppIco, e.Bounds.Height))

            e.DrawFocusRectangle()

            l = Nothing
        End If

    End Sub

    Private Sub lstGraphTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGraphTemplate.SelectedIndexChanged
        ' Ignored while RefreshGraph marks the list "BUSY".
        If lstGraphTemplate.Tag.ToString = "" Then SelectGraphTemplate(lstGraphTemplate.SelectedIndex)
    End Sub

    ''' <summary>
    ''' The selected combo index becomes the layout ID. The page layout must be computed before the
    ''' graph layout, and the pages are redrawn afterwards.
    ''' </summary>
    Private Sub cmbLayout_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLayout.SelectedIndexChanged
        curLayoutID = cmbLayout.SelectedIndex
        CalcPageLayout(curLayoutID, 0, 0)
        CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
        RefreshPagesVisible(False, 1023)
    End Sub

#End Region
End Class
