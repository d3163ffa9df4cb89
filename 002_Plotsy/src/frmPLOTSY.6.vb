' Keeps the data source list, the Graph template array and the page preview in step on the main
' form. Selecting data sources rebuilds curDataSource, picks or builds a template for the first
' one and points glbGraphID and the template list at it. Choosing a template stamps it with a use
' number and binds it to each selected source of the same application type. Most handlers then
' recompute page and graph layout with CalcPageLayout and CalcGraphLayout before
' RefreshPagesVisible paints the visible pages into one bitmap for picMain. Deleting a template
' shifts the array down and renumbers every source's curGraphTemplateID so the indices stay
' aligned.
Option Compare Text

#Region "Imports"

Imports System.Math
Imports System.IO

#End Region

Partial Public Class frmPLOTSY
    Inherits System.Windows.Forms.Form

    '==============================================================================
    '= DeleteGraph Template
    '==============================================================================
    Private Sub DeleteGraph()
        ' Nothing happens without a selected template; tmpNewGraphID keeps its position so the
        ' selection can move to the template that slides into that slot.
        If lstGraphTemplate.SelectedIndex <> -1 Then
            Dim tmpNewGraphID As Integer = lstGraphTemplate.SelectedIndex
            Dim startmove As Integer = lstGraphTemplate.SelectedIndex
            ' Each following template is copied down one slot, from the selected index to the
            ' second-to-last entry. For example, with 5 templates and index 1 selected,
            ' Graph(1..3) take Graph(2..4), and the duplicated last slot is what the ReDim drops.
            Dim endmove As Integer = lstGraphTemplate.Items.Count - 2
            For i As Integer = startmove To endmove
                Graph(i) = Graph(i + 1)
            Next
            ' ReDim Preserve shortens the array by one and keeps the shifted entries.
            ReDim Preserve Graph(Graph.GetUpperBound(0) - 1)

            ' Data sources hold template indices. A source that used the removed template goes to
            ' -1, and SelectDataSource later fills it from SetDataSourceCurGraphTemplate. A source
            ' above the removed one drops by one to follow the shift.
            For j As Integer = 0 To lstDataSource.Items.Count - 1
                With DirectCast(lstDataSource.Items(j), clsDataSource)
                    If .curGraphTemplateID = lstGraphTemplate.SelectedIndex Then
                        .curGraphTemplateID = -1
                    ElseIf .curGraphTemplateID > lstGraphTemplate.SelectedIndex Then
                        .curGraphTemplateID -= 1
                    End If
                End With
            Next

            ' When the last template was deleted, the old index is past the end, so it is clamped.
            ' For example, deleting index 4 of 5 leaves an upper bound of 3, so template 3 is
            ' shown.
            If Graph.GetUpperBound(0) < tmpNewGraphID Then tmpNewGraphID = Graph.GetUpperBound(0)

            RefreshGraph(tmpNewGraphID)
            UpdateScroll()
            RefreshPagesVisible(0, eRedraw.screens)
        End If
    End Sub

    Private Sub DeleteRun()
        ' Removes the item that SelectedItem returns, then rebuilds the scroll range and the page
        ' previews.
        lstDataSource.Items.Remove(lstDataSource.SelectedItem)
        UpdateScroll()
        RefreshPagesVisible(0, eRedraw.screens)
    End Sub

    Private Sub RenameDataSource()
        Dim newName As String
        Dim tmpCancel As Boolean

        If lstDataSource.SelectedIndex <> -1 Then
            Dim tmpID As Integer = lstDataSource.SelectedIndex
            With DirectCast(lstDataSource.Items(lstDataSource.SelectedIndex), clsDataSource)
                newName = .ToString
                ' newName starts as the current display text and is assigned as the new name only
                ' when tmpCancel stays False.
                gInputBox("Rename Data Source", "Enter a new name for this Data Source:", newName, tmpCancel)
                If tmpCancel = False Then
                    .Name = newName
                End If
                ' The list and the pages are refreshed even after a cancel, because the form
                ' caption shows the text of a lone selected source.
                lstDataSource.Refresh()
                RefreshPagesVisible(0, eRedraw.screens)
            End With
        End If
    End Sub
   
    Private Sub lstDataSource_DoubleClick(sender As Object, e As EventArgs) Handles lstDataSource.DoubleClick
        RenameDataSource()
    End Sub

    ''' <summary>
    ''' Owner-draws each data source row: an optional monitor-name column on the left, then the
    ''' source's text in the rest of the row. Selected rows are drawn in white so they stand out
    ''' against the highlight that DrawBackground paints.
    ''' </summary>
    Private Sub lstDataSource_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstDataSource.DrawItem

        Const MonitorColumnWidth = 75

        e.DrawBackground()
        ' Index is -1 when there is no item to draw, so only the background is painted.
        If e.Index <> -1 Then
            Dim tmpCBrush As Brush
            Dim tmpCPen As Pen
            Dim DataSource As clsDataSource

            DataSource = DirectCast(lstDataSource.Items(e.Index), clsDataSource)
            ' State is a flag set; the And masks out the Selected bit.
            If (e.State And DrawItemState.Selected) Then
                tmpCPen = Pens.White
                tmpCBrush = Brushes.White
            Else
                tmpCPen = Pens.Black
                tmpCBrush = Brushes.Black
            End If
            Dim tmpMonitorColumnWidth As Integer = 0
            Dim tmpMonitorName As String = ""
            If ShowMonitorColumn Then
                ' The column width scales with scl; for example, scl at 2 gives 150 pixels. The
                ' monitor name is clipped 5 pixels short of that to leave a gap before the source
                ' text.
                tmpMonitorColumnWidth = MonitorColumnWidth * scl
                If DataSource.cMonitor IsNot Nothing Then tmpMonitorName = DataSource.cMonitor.Name
                e.Graphics.DrawString(tmpMonitorName, e.Font, tmpCBrush, _
                                      New RectangleF(e.Bounds.X + 1, e.Bounds.Y, _
                                                     tmpMonitorColumnWidth - 5, e.Bounds.Height))
            End If

            ' The source text starts after the monitor column, or at the row's left edge when the
            ' column is hidden and its width stays 0.
            e.Graphics.DrawString(DataSource.ToString, e.Font, tmpCBrush, _
                                  New RectangleF(e.Bounds.X + tmpMonitorColumnWidth, e.Bounds.Y, _
                                                 e.Bounds.Width - tmpMonitorColumnWidth, e.Bounds.Height))

            e.DrawFocusRectangle()
            DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Picks the most recently used template of the source's application type. SelectGraphTemplate
    ''' raises OrderUsed on each use, so the highest value wins; for example, matching templates 0
    ''' and 2 with OrderUsed 3 and 7 give 2. If no template has that AppTypeID, curGraphTemplateID
    ''' is left unchanged.
    ''' </summary>
    Private Sub SetDataSourceCurGraphTemplate(ByVal curDataSource As clsDataSource)
        Dim maxOrderUsed As Long = -1
        For i As Integer = 0 To Graph.GetUpperBound(0)
            If Graph(i).AppTypeID = curDataSource.AppTypeID And Graph(i).OrderUsed > maxOrderUsed Then
                maxOrderUsed = Graph(i).OrderUsed
                curDataSource.curGraphTemplateID = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reports whether more than one monitor is involved, counting a monitor if it feeds at least
    ''' one listed source or is currently monitoring. tmpCount is scratch state and is reset first.
    ''' For example, one monitor feeding two sources plus an idle unused one gives a count of 1, so
    ''' the result is False.
    ''' </summary>
    Private Function HasMultipleDatasources() As Boolean
        Dim count As Integer

        For i As Integer = 0 To modMonitor.cMonitor.GetUpperBound(0)
            modMonitor.cMonitor(i).tmpCount = 0
        Next

        For Each DataSource As clsDataSource In lstDataSource.Items
            If DataSource.cMonitor IsNot Nothing Then DataSource.cMonitor.tmpCount += 1
        Next

        count = 0
        For i As Integer = 0 To modMonitor.cMonitor.GetUpperBound(0)
            If modMonitor.cMonitor(i).tmpCount > 0 Or modMonitor.cMonitor(i).IsMonitoring Then
                count += 1
            End If
        Next
        Return count > 1
    End Function

    Private Sub SelectDataSource()
        ' curDataSource is rebuilt from the current list selection. With nothing selected, ReDim
        ' to -1 yields an empty array whose upper bound is -1.
        ReDim curDataSource(lstDataSource.SelectedItems.Count - 1)

        For i As Integer = 0 To curDataSource.GetUpperBound(0)
            curDataSource(i) = DirectCast(lstDataSource.SelectedItems.Item(i), clsDataSource)
        Next

        ' With no selection, only the caption, the pages and the buttons are updated, and all
        ' template handling is skipped.
        If curDataSource.GetUpperBound(0) = -1 Then
            RefreshPagesVisible(0, eRedraw.screens)
            EnableButtons()
            Exit Sub
        End If

        ' Template handling runs only when the first selected source has a known application type;
        ' otherwise nothing further happens here.
        If curDataSource(0).AppTypeID <> -1 Then
            ' ReDim creates a new array, so the template list is rebound to Graph to pick up
            ' additions and removals.
            lstGraphTemplate.DataSource = Graph
            lstGraphTemplate.Refresh()



            ' Every selected source without a template gets the most recently used one of its
            ' type, but only the first source decides what is shown.
            For i As Integer = 0 To curDataSource.GetUpperBound(0)
                If curDataSource(i).curGraphTemplateID = -1 Then
                    SetDataSourceCurGraphTemplate(curDataSource(i))
                End If
            Next

            ' If the lookup found no template of its type for the first source, a new custom
            ' template is created instead.
            If curDataSource(0).curGraphTemplateID = -1 Then
                CreateNewCustomGraph()
            Else
                glbGraphID = curDataSource(0).curGraphTemplateID
                ' When the template groups series by a theme column but has no series themes yet,
                ' one theme is built per lookup word of that column. For example, three words give
                ' SerThm(0..2), each set up by AddTheme with its word index and labelled with that
                ' word. Y axes are then assigned and unused ones are removed.
                If Graph(glbGraphID).defThemeColID <> -1 Then
                    If Graph(glbGraphID).SerThm.GetUpperBound(0) = -1 Then

                        ReDim Graph(glbGraphID).SerThm(AppInfo(Graph(glbGraphID).AppTypeID).Lookup(Graph(glbGraphID).defThemeColID).Words.GetUpperBound(0))
                        For i As Integer = 0 To AppInfo(Graph(glbGraphID).AppTypeID).Lookup(Graph(glbGraphID).defThemeColID).Words.GetUpperBound(0)
                            Graph(glbGraphID).SerThm(i) = New clsSerThm
                            AddTheme(Graph(glbGraphID).SerThm(i), Graph(glbGraphID).GraphType, Graph(glbGraphID).AppTypeID, Graph(glbGraphID).defThemeColID, Graph(glbGraphID).defYAxisColID, i)
                            Graph(glbGraphID).SerThm(i).ThemeString = AppInfo(Graph(glbGraphID).AppTypeID).Lookup(Graph(glbGraphID).defThemeColID).Words(i)

                        Next
                        SetYAxis(Graph(glbGraphID))
                        RemoveUnusedYAxis(Graph(glbGraphID))
                        Graph(glbGraphID).NewThemeWordsAdded = False
                    Else
                        ' Existing themes are kept; SelectThemeRow is called only when the
                        ' template is flagged as having new theme words.
                        If Graph(glbGraphID).NewThemeWordsAdded Then
                            SelectThemeRow(Graph(glbGraphID))
                        End If
                    End If
                End If
                UpdateScroll()
                ' Pages are redrawn here only when the list already shows this template; otherwise
                ' only the list selection is moved to it.
                If lstGraphTemplate.SelectedIndex = curDataSource(0).curGraphTemplateID Then
                    RefreshPagesVisible(0, eRedraw.screens)
                Else
                    lstGraphTemplate.SelectedIndex = curDataSource(0).curGraphTemplateID
                End If
            End If

            EnableButtons()
        End If
    End Sub

    '==============================================================================
    '= SelectGraphTemplate
    '==============================================================================
    Private Sub SelectGraphTemplate(ByVal tmpGraphID As Integer)
        Dim DataSource As clsDataSource

        ' glbGraphID is reset first, so it stays -1 for index -1 or for a template with no
        ' application type.
        glbGraphID = -1
        If tmpGraphID <> -1 Then
            If Graph(tmpGraphID).AppTypeID <> -1 Then
                DataSource = Nothing
                glbGraphID = tmpGraphID
                '==============================================================================
                '= change graph template used
                '==============================================================================
                GraphTemplateUseCount += 1
                ' The shared counter stamps this template with the next use number, which
                ' SetDataSourceCurGraphTemplate compares later. For example, if the counter was 9,
                ' this template gets 10 and outranks every earlier choice of its type.
                Graph(glbGraphID).OrderUsed = GraphTemplateUseCount
                ' Only selected sources of the same application type adopt the template.
                ' DataSource ends as the last such source and supplies the default theme column
                ' below.
                For i As Integer = 0 To lstDataSource.SelectedItems.Count - 1
                    Dim tmpDataSource As clsDataSource = DirectCast(lstDataSource.SelectedItems.Item(i), clsDataSource)
                    If tmpDataSource.AppTypeID = Graph(glbGraphID).AppTypeID Then
                        tmpDataSource.curGraphTemplateID = glbGraphID
                        DataSource = tmpDataSource
                    End If
                Next
                '==============================================================================
                '= set custom options available if the custom graph
                '==============================================================================
                If DataSource IsNot Nothing Then
                    ' Template options, layout and redraw run only when at least one selected
                    ' source matched.
                    With Graph(glbGraphID)
                        If .PromptForFields Then
                            SelectSeries(Graph(glbGraphID))
                        End If
                        If .GraphType = eGraphType.BarSeries Then
                            ' A bar-series template without a theme column takes the source's
                            ' GraphThemeColID and caches that column's name. If the source has
                            ' none, it stays -1.
                            If .defThemeColID = -1 Then
                                .defThemeColID = DataSource.GraphThemeColID
                                If .defThemeColID <> -1 Then .defThemeColname = AppInfo(.AppTypeID).Col(.defThemeColID).name
                            End If
                            Dim found As Boolean = False
                            ' When no series theme is of bar kind, SelectThemeRow is called on the
                            ' graph.
                            For i As Integer = 0 To .SerThm.GetUpperBound(0)
                                If .SerThm(i).SeriesKind = eSeriesKind.Bar Then
                                    found = True
                                    Exit For
                                End If
                            Next
                            If found = False Then
                                SelectThemeRow(Graph(glbGraphID))
                            End If
                        End If
                    End With
                    CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
                    RefreshPagesVisible(0, eRedraw.screens)
                End If
                ' Buttons are updated whether or not a source matched.
                EnableButtons()
            End If
        End If
    End Sub

    Private Sub lstDataSource_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstDataSource.SelectedIndexChanged
        SelectDataSource()
    End Sub

    ''' <summary>
    ''' The scroll bar pages through the selected sources, and LargeChange is the number of pages
    ''' shown at once. For example, 5 sources give Maximum 4; with NumGraphs 2, the highest
    ''' reachable value is 3, which shows sources 3 and 4. Overlay mode draws everything on one
    ''' page, so its range is 0.
    ''' </summary>
    Private Sub UpdateScroll()
        If optOverlay.Checked = True Then
            sclPage.Maximum = 0
        Else
            ' Max keeps Maximum at 0 when nothing is selected and the upper bound is -1.
            sclPage.Maximum = Max(0, curDataSource.GetUpperBound(0))
        End If
        sclPage.LargeChange = NumGraphs
        ' Scrolling is enabled only when there is more than one source to page through.
        sclPage.Enabled = (sclPage.Maximum <> 0)
    End Sub

    ''' <summary>
    ''' Sets the caption from the selection count. Only while the form is visible does it render up
    ''' to NumGraphs pages, starting at the scroll value, into a new composite bitmap for picMain.
    ''' </summary>
    Friend Sub RefreshPagesVisible(Optional ByVal Editing As Boolean = False, Optional ByVal redraw As eRedraw = eRedraw.screens)
        Dim tmpID2 As Integer = 0
        Dim tmpID3 As Integer = 0
        Dim tmpID As Integer = curDataSource.GetUpperBound(0)
        Select Case tmpID
            Case -1
                Me.Text = "{No Data Source} - " & glbTitle
            Case 0
                Me.Text = curDataSource(0).ToString & " - " & glbTitle
            Case Else
                Me.Text = "{Multiple Data Sources} - " & glbTitle
        End Select

        If Me.Visible Then
            ' The previous composite bitmap is disposed before gr is pointed at a fresh one.
            If bm IsNot Nothing Then bm.Dispose()
            bm = New Bitmap(picMain.Width, picMain.Height)
            gr = Graphics.FromImage(bm)
            gr.Clear(Color.FromKnownColor(KnownColor.ControlDark))
            tmpID2 = sclPage.Value
            ' The visible window runs from Value to Value+NumGraphs-1, clamped to the last source.
            ' For example, Value 3, NumGraphs 4 and five sources give 3 to 4. With no sources,
            ' tmpID3 becomes -1 and the loop draws nothing.
            tmpID3 = tmpID2 + NumGraphs - 1
            If tmpID3 > curDataSource.GetUpperBound(0) Then tmpID3 = curDataSource.GetUpperBound(0)
            For ID As Integer = tmpID2 To tmpID3
                ' pc holds one page canvas per visible slot, indexed from 0 relative to the first
                ' shown source.
                With pc(ID - tmpID2)
                    ' A zero-width canvas has not been laid out yet, so page and graph layout are
                    ' computed first.
                    If .Width = 0 Then
                        curLayoutID = cmbLayout.SelectedIndex
                        CalcPageLayout(curLayoutID, 0, 0)
                        CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
                    End If
                    If .Width > 0 And .Height > 0 Then
                        ' Each page is drawn into its own canvas. When RefreshCurrentPage returns
                        ' True, the canvas bitmap bt is copied onto the composite at the canvas
                        ' position.
                        If RefreshCurrentPage(pc(ID - tmpID2).gr, ID, redraw) Then
                            gr.DrawImage(.bt, .Left, .Top)
                        End If
                    End If
                End With
            Next
            picMain.Image = CType(bm, Bitmap)
            picMain.Refresh()
        End If
    End Sub

    Private Sub tsmExportData_Click(sender As Object, e As EventArgs) Handles tsmExportData.Click
        ' Exports the item that SelectedItem returns.
        ExportASCII(DirectCast(lstDataSource.SelectedItem, clsDataSource))
    End Sub

    Private Sub cmdViewData_Click(sender As Object, e As EventArgs) Handles tsbViewDataSource.Click, tsmViewDataSource.Click, tscViewDataSource.Click

        If lstDataSource.SelectedItem IsNot Nothing Then
            Dim frmNew As New frmData
            frmNew.curDataSource = DirectCast(lstDataSource.SelectedItem, clsDataSource)

            frmNew.ShowRunData()
            frmNew.Show()
        End If
    End Sub
    Private Sub tsCopy_Click(sender As Object, e As EventArgs) Handles tsmCopy.Click, tsbCopy.Click
        If picMain.Visible Then
            Clipboard.Clear()
            ' Copies the composite image currently shown, not a fresh render.
            Clipboard.SetImage(picMain.Image)
        End If
    End Sub

    Private Sub tsExportGraph_Click(sender As Object, e As EventArgs) Handles tsmExportGraph.Click

        Dim tmpFileName As String
        Dim dlgSave As New SaveFileDialog

        With dlgSave
            ' The filter order fixes the FilterIndex values handled below: 1 BMP through 6 TIF,
            ' with GIF (4) preselected.
            .Filter += "Bitmap (BMP)|*.bmp"
            .Filter += "|Enhanced Metafile (EMF)|*.emf"
            .Filter += "|W3C Portable Network Graphics (PNG)|*.png"
            .Filter += "|Graphics Interchange Format (GIF)|*.gif"
            .Filter += "|Joint Photographic Experts Group (JPG)|*.jpg"
            .Filter += "|Tagged Image File Format (TIF)|*.tif"
            .FilterIndex = 4
            '== Saves it to the user directory
            .FileName = (pathUser)

            ' The default name is the user folder plus the template name. An unnamed template uses
            ' the first line of its title instead, with the [DataSource] placeholder removed and
            ' the remaining fields expanded by UpdateGraphFields. Either way the name goes through
            ' FixFilename.
            If Graph(glbGraphID).Name = "" Then

                tmpFileName = Graph(glbGraphID).TitleText.Split(Chr(13))(0).Trim
                .FileName += FixFilename(UpdateGraphFields(tmpFileName.Replace("[DataSource]", "").Trim, Graph(glbGraphID)))
            Else
                .FileName += FixFilename(Graph(glbGraphID).Name)
            End If

            .Title = "Export Graph"


            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Select Case .FilterIndex
                    Case 1
                        ' Raster formats save the canvas bitmap already rendered for page grpID,
                        ' so the file has the on-screen size.
                        pc(grpID).bt.Save(.FileName, Imaging.ImageFormat.Bmp)
                    Case 2
                        ' EMF output creates a metafile on the form's device context and
                        ' recomputes the layout in EMF mode with graph-only off. It draws the page
                        ' into the metafile, then restores the screen layout and redraws, because
                        ' the EMF pass changed the shared layout.
                        Dim OriginalGR As Graphics = CreateGraphics()
                        Dim mf As New Imaging.Metafile(.FileName, OriginalGR.GetHdc, gEmfType)
                        Dim emfgr As Graphics = Graphics.FromImage(mf)

                        CalcPageLayout(curLayoutID, 0, 0)
                        CalcGraphLayout(curLayoutID, glbGraphID, False, eMode.emf)
                        RefreshCurrentPage(emfgr, grpID, eRedraw.screens)
                        emfgr.Dispose()
                        mf.Dispose()
                        ' The DC taken by GetHdc is released before OriginalGR is disposed.
                        OriginalGR.ReleaseHdc()
                        OriginalGR.Dispose()
                        CalcPageLayout(curLayoutID, 0, 0)
                        CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
                        RefreshPagesVisible(0, eRedraw.screens)
                    Case 3
                        pc(grpID).bt.Save(.FileName, Imaging.ImageFormat.Png)
                    Case 4
                        pc(grpID).bt.Save(.FileName, Imaging.ImageFormat.Gif)
                    Case 5
                        pc(grpID).bt.Save(.FileName, Imaging.ImageFormat.Jpeg)
                    Case 6
                        pc(grpID).bt.Save(.FileName, Imaging.ImageFormat.Tiff)
                End Select
            End If
        End With
        dlgSave.Dispose()
    End Sub

    Private Sub RecentFile(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Menu text is a digit, a space and the path, as built in the drop-down handler, so
        ' Substring(2) leaves the path.
        If sender.ToString.EndsWith(".gph") Then
            Dim filename As String = sender.ToString.Substring(2).Trim

            If Not System.IO.File.Exists(filename) Then
                MessageBox.Show("File not found: " & filename)
                Exit Sub
            End If
            Dim DataSource As clsDataSource
            ' The file is loaded as a data source, and the template from the same file is bound to
            ' it before the graph refresh. LoadDataSource is called even when GetDataSource
            ' returns Nothing.
            DataSource = GetDataSource(filename, lstDataSource, Nothing)
            LoadDataSource(DataSource)
            If DataSource IsNot Nothing Then DataSource.curGraphTemplateID = LoadGraphTemplate(filename)
            If DataSource IsNot Nothing Then RefreshGraph(DataSource.curGraphTemplateID)
        End If
    End Sub

    Private Sub tsRecentFiles_DropDownOpening(sender As Object, e As EventArgs) Handles tsmRecentFiles.DropDownOpening

        ' CreateSubKey opens the recent-templates key, creating it if absent. Values named 1
        ' through 9 hold paths, and empty or missing ones are skipped. Single-digit numbering
        ' keeps the two-character prefix that RecentFile strips.
        Dim key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(PlotsyCurUserKey & "\Recent Graph Templates")
        Dim filename As String
        tsmRecentFiles.DropDownItems.Clear()
        For i As Integer = 1 To 9
            filename = key.GetValue(i.ToString, "").ToString

            If filename <> "" Then
                tsmRecentFiles.DropDownItems.Add(i.ToString & " " & filename, Nothing, AddressOf RecentFile)
            End If
        Next
    End Sub

    ''' <summary>
    ''' All five display radios share this handler; the newly checked one sets how many pages show
    ''' at once and the display mode. Events from the radio being unchecked skip the Select but
    ''' still run the refresh below.
    ''' </summary>
    Private Sub optDisplay_CheckedChanged(sender As Object, e As EventArgs) Handles optSingle.CheckedChanged, optHorz.CheckedChanged, optVert.CheckedChanged, optFour.CheckedChanged, optOverlay.CheckedChanged
        Dim rb As RadioButton = CType(sender, RadioButton)

        If rb.Checked Then
            Select Case rb.Name
                Case "optSingle"
                    NumGraphs = 1
                    curDisplayMode = eDisplayMode.Full
                Case "optHorz"
                    NumGraphs = 2
                    curDisplayMode = eDisplayMode.Horizontal
                Case "optVert"
                    NumGraphs = 2
                    curDisplayMode = eDisplayMode.Vertical
                Case "optFour"
                    NumGraphs = 4
                    curDisplayMode = eDisplayMode.Four
                Case "optOverlay"
                    NumGraphs = 1
                    curDisplayMode = eDisplayMode.Overlay
                Case Else
                    If rb.Name <> "" Then MessageBox.Show(rb.Name & " not found")
            End Select
        End If

        ' The overlay combo is usable only in overlay mode and defaults to entry 2 the first time
        ' it is enabled without a choice.
        cmbOverlayMode.Enabled = (curDisplayMode = eDisplayMode.Overlay)

        If (cmbOverlayMode.Enabled = True AndAlso cmbOverlayMode.SelectedIndex = -1) Then
            cmbOverlayMode.SelectedIndex = 2
        End If

        CalcPageLayout(curLayoutID, 0, 0)
        CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
        ' NumGraphs may have changed, so the scroll bar's LargeChange and range are updated before
        ' the redraw.
        UpdateScroll()
        RefreshPagesVisible(0, eRedraw.screens)
    End Sub

    Private Sub tsPageSetup_Click(sender As Object, e As EventArgs) Handles tsmPageSetup.Click, tsbPageSetup.Click
        If diaPageSetup.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If diaPageSetup.PageSettings.Landscape Then
                ' PaperSize is in hundredths of an inch, so the factor 10 stores thousandths, and
                ' landscape swaps the sides. For example, 850 by 1100 in landscape gives a width
                ' of 11000 and a height of 8500.
                gPageHeight = (diaPageSetup.PageSettings.PaperSize.Width * 10)
                gPageWidth = (diaPageSetup.PageSettings.PaperSize.Height * 10)
            Else
                gPageWidth = (diaPageSetup.PageSettings.PaperSize.Width * 10)
                gPageHeight = (diaPageSetup.PageSettings.PaperSize.Height * 10)
            End If
            CalcPageLayout(curLayoutID, 0, 0)
            CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
            RefreshPagesVisible(0, eRedraw.screens)
        End If
    End Sub
    Private Sub chkGraphOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkGraphOnly.CheckedChanged

        ' The graph-only option changes the graph's area, so layout is recomputed before
        ' redrawing.
        CalcPageLayout(curLayoutID, 0, 0)
        CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
        RefreshPagesVisible(0, eRedraw.screens)
    End Sub

    Private Sub picGraph_SizeChanged(sender As Object, e As EventArgs) Handles picMain.SizeChanged
        CalcPageLayout(curLayoutID, 0, 0)
        ' Canvas sizes depend on the picture box, so both layouts are recomputed on every resize.
        CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
        RefreshPagesVisible(0, eRedraw.screens)
    End Sub

    Private Sub mnuViewToolbar_Click(sender As Object, e As EventArgs) Handles mnuViewToolbar.Click
        ' The menu check mark and the toolbar's visibility are toggled together.
        mnuViewToolbar.Checked = Not (mnuViewToolbar.Checked)
        mnuToolStrip.Visible = mnuViewToolbar.Checked
    End Sub

    Private Sub sclPage_ValueChanged(sender As Object, e As EventArgs) Handles sclPage.ValueChanged
        RefreshPagesVisible(0, eRedraw.screens)
    End Sub

    Private Sub cmbOverlayMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOverlayMode.SelectedIndexChanged
        If optOverlay.Checked Then
            ' Overlay mode changes matter only while overlay display is active.
            RefreshPagesVisible(0, eRedraw.screens)
        End If
    End Sub

    Private Sub tsHelpContents_Click(sender As Object, e As EventArgs) Handles tsmHelpContents.Click, tsbHelp.Click
        System.Windows.Forms.Help.ShowHelp(Me, hlp.HelpNamespace, HelpNavigator.TableOfContents)
    End Sub
    Private Sub tsHelpIndex_Click(sender As Object, e As EventArgs) Handles tsmHelpIndex.Click
        System.Windows.Forms.Help.ShowHelp(Me, hlp.HelpNamespace, HelpNavigator.Index)
    End Sub
    Private Sub tsHelpSearch_Click(sender As Object, e As EventArgs) Handles tsmHelpSearch.Click
        System.Windows.Forms.Help.ShowHelp(Me, hlp.HelpNamespace, HelpNavigator.Find, "")
    End Sub

    Private Sub tsSave_Click(sender As Object, e As EventArgs) Handles tsmSaveGraph.Click, tsbSaveGraph.Click
        Dim rootdir As String = pathUser
        Dim dlg As New SaveFileDialog
        ' The user folder is created if needed so the dialog's default path exists.
        If Not Directory.Exists(rootdir) Then
            Directory.CreateDirectory(rootdir)
        End If

        With dlg
            ' Indices 1 and 2 both write a .gph holding the template text, a newline and the data
            ' source text; txtSaveDataSource gets True as its third argument only for index 1.
            ' Index 3 writes only the data source as .tdt. This assumes at least one source is
            ' selected.
            .Filter = "PLOTSY Graph (*.gph)|*.gph" & _
                      "|PLOTSY Graph with all data (*.gph)|*.gph" & _
                      "|PLOTSY Data Source (*.tdt)|*.tdt"
            .FilterIndex = 1
            .Title = "Save Graph"
            .FileName = (rootdir & FixFilename(curDataSource(0).ToString))
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Select Case .FilterIndex
                    Case 1, 2
                        If Not .FileName.EndsWith(".gph") Then .FileName &= ".gph"
                        File.WriteAllText(.FileName, txtGraphTemplate(Graph(glbGraphID)) & nl & txtSaveDataSource(curDataSource(0), Graph(glbGraphID), .FilterIndex = 1))
                        ' Only .gph saves enter the recent list that the Recent Files menu reads.
                        AddFileToRecent(.FileName)
                    Case 3
                        If Not .FileName.EndsWith(".tdt") Then .FileName &= ".tdt"
                        File.WriteAllText(.FileName, txtSaveDataSource(curDataSource(0), Graph(glbGraphID), False))
                End Select
            End If
        End With
        dlg.Dispose()
    End Sub

    Private Sub EditGraphTemplate(ByVal sender As Object, ByVal e As EventArgs) Handles tsmEditGraphType.Click, tsbEditGraphType.Click, lstGraphTemplate.DoubleClick, tscEditGraphType.Click, butEditGraphType.Click
        If glbGraphID <> -1 Then
            Dim tmpForm As New frmEditTemplate
            Dim tmpGraph As New clsGraph
            tmpForm.Setup()
            tmpForm.Text = "" & _
                            "Edit Graph Template - " & Graph(glbGraphID).ToString
            ' A clone is kept while the editor works on the live Graph entry. If the dialog does
            ' not close with OK, the clone is put back and the edits are discarded.
            tmpGraph = Graph(glbGraphID).Clone
            tmpForm.edtGraph = Graph(glbGraphID)
            tmpForm.edtGraphID = glbGraphID

            tmpForm.EditGraph()
            If tmpForm.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Graph(glbGraphID) = tmpGraph
            End If

            tmpGraph = Nothing
            tmpForm.Dispose()

            ' Layout and redraw run after the dialog whether it was accepted or cancelled.
            CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)
            RefreshGraph(glbGraphID)
            RefreshPagesVisible(0, eRedraw.screens)
        End If
    End Sub

    Private Sub tsmAbout_Click(sender As Object, e As EventArgs) Handles tsmAbout.Click
        With New frmAbout
            ' Shows the About form as a closable fixed dialog.
            .cmdClose.Visible = True
            .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            .ControlBox = True

            .Text = "About - " & My.Application.Info.Title
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub tsmEditStyles_Click(sender As Object, e As EventArgs) Handles tsmEditStyles.Click, tsbEditStyles.Click
        With New frmStyle
            .ShowDialog()
            .Dispose()
        End With
        ' Passes 1 for Editing after the style dialog closes.
        RefreshPagesVisible(1, eRedraw.screens)
    End Sub

    Private Sub chkScale_CheckedChanged(sender As Object, e As EventArgs) Handles chkScale.CheckedChanged
        ' Redraws only when the scale checkbox is visible.
        If chkScale.Visible Then RefreshPagesVisible(0, eRedraw.screens)
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Both group boxes are stretched so their right edges follow the moved splitter.
        grpGraph.Width = SplitContainer1.Panel1.Width - grpGraph.Left
        grpRun.Width = SplitContainer1.Panel1.Width - grpRun.Left
    End Sub

    Private Sub tsmExit_Click(sender As Object, e As EventArgs) Handles tsmExit.Click
        Close()
    End Sub

    Private Sub tscRenameRunDescription_Click(sender As Object, e As EventArgs) Handles tscRenameDataSourceDescription.Click
        ' Context-menu entries reuse the same rename and delete routines as the other controls.
        RenameDataSource()
    End Sub

    Private Sub tscDeleteRunData_Click(sender As Object, e As EventArgs) Handles tscDeleteDataSource.Click
        DeleteRun()
    End Sub

    Private Sub tsmGraphTempDelete_Click(sender As Object, e As EventArgs) Handles tscDeleteGraphTemplate.Click
        DeleteGraph()
    End Sub

End Class
