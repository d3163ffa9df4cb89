' The tests share Plotsy's module globals (AppInfo, Graph, styles), so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test writes small column (.tcl) and run (.tdt) files into its own folder. A dialog is
''' answered by registering WhenOpen before the call that shows it.
''' </summary>
Public Class DialogTests
    Implements IDisposable

    ''' <summary>
    ''' The GUID in "N" format is 32 hex digits with no hyphens, which keeps each instance's folder
    ''' apart. The trailing "/" lets file names be appended directly.
    ''' </summary>
    Private ReadOnly tmp As String = Path.Combine(Path.GetTempPath, "plotsy-dialogs-" & Guid.NewGuid.ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(tmp)
        ' Styles are read only while Colours is still empty, so only the first test to run loads
        ' them.
        If Colours.Length = 0 Then LoadStyles(AppDomain.CurrentDomain.BaseDirectory & "\", "style.txt")
        ' The dialogs redraw the main window's default instance. One closed by another test is made
        ' again here, from a state in which making it draws nothing.
        glbGraphID = -1
        ReDim pc(3)
        ' Reading the My.Forms default property makes a new instance when the last one was
        ' disposed; the assertion forces that read.
        Assert.NotNull(Plotsy.My.MyProject.Forms.frmPLOTSY)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The delete is recursive, so everything a test wrote under its folder goes with it.
        Directory.Delete(tmp, True)
    End Sub

    ''' <summary>
    ''' Answers the next dialog of type T that the program opens with ShowDialog.
    ''' </summary>
    Friend Shared Sub WhenOpen(Of T As Form)(ByVal act As Action(Of T), Optional ByVal skip As Type = Nothing)
        ' This is a Windows Forms timer. Its ticks run on the UI thread while a modal dialog's
        ' message loop pumps, which is why WhenOpen must come before the call that blocks in
        ' ShowDialog. If no matching dialog ever opens, it goes on ticking.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 ' skip is compared by exact type. A nested WhenOpen(Of Form) uses
                                 ' it to pass over the outer dialog, which is still visible and
                                 ' modal.
                                 Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso Not x.GetType Is skip)
                                 If f IsNot Nothing Then
                                     ' The timer stops before act runs, because act may open
                                     ' another modal dialog whose loop would fire this timer
                                     ' again.
                                     tmr.Stop()
                                     act(f)
                                 End If
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' A run of the TEST app type: Age, Height, Volume, Species (words) and Stems.
    ''' </summary>
    Private Function WriteRun() As String
        ' Ids 0 to 4 are positions. Species has no unit field, and the group All covers columns 0
        ' to 4.
        File.WriteAllText(tmp & "TEST.tcl", "*COLUMNS" & vbLf & "0	Age	yrs" & vbLf & "1	Height	m" & vbLf & "2	Volume	m3/ha" & vbLf &
                          "3	Species" & vbLf & "4	Stems	/ha" & vbLf & "*GROUPS" & vbLf & "All	0-4	1" & vbLf)
        ' The AppType TEST matches TEST.tcl by name. The third data row has "--" for Stems.
        File.WriteAllText(tmp & "run.tdt", "*AppType" & vbLf & "TEST" & vbLf & "*Run" & vbLf & "Site : Creek" & vbLf & "*Header" & vbLf & "Test run" & vbLf &
                          "*Data" & vbLf & "10	5	10	Pine	1850" & vbLf & "10	6	20	Fir	1800" & vbLf & "20	9	40	Pine	--" & vbLf)
        Return tmp & "run.tdt"
    End Function

    Private Function LoadRun() As clsDataSource
        Dim ds As clsDataSource = GetDataSource(WriteRun(), New ListBox, Nothing)
        LoadDataSource(ds)
        Return ds
    End Function

    Private Function NewTestGraph(ByVal ds As clsDataSource) As Integer
        ' glbGraphID is set, so the new graph is the current one for code that works on it.
        glbGraphID = NewGraph("", ds.AppTypeID)
        SetGraphDefaults(glbGraphID, 0, 3)
        Return glbGraphID
    End Function

    <Fact>
    Public Sub ExportAsciiWritesTabAndCommaFiles()
        Dim ds As clsDataSource = LoadRun()
        ds.Name = "Run A"
        pathUser = tmp & "out/"
        Directory.CreateDirectory(pathUser)
        ' The tab file is written on the first pass and the comma file on the second. The dialog
        ' that follows the export form is accepted, and frmExport is skipped so that the nested
        ' match is not the export form.
        For Each comma As Boolean In {False, True}
            WhenOpen(Of frmExport)(Sub(f)
                                       f.optDelComma.Checked = comma
                                       f.cmdOk.PerformClick()
                                       WhenOpen(Of Form)(Sub(d) d.AcceptButton.PerformClick(), GetType(frmExport))
                                   End Sub)
            ExportASCII(ds)
        Next
        ' GetFiles(...)(0) expects a single .txt file. lines(0) is the header, with units in
        ' parentheses and m3 shown as m³. lines(3) is the third data row, whose "--" is written as
        ' read.
        Dim lines() As String = File.ReadAllLines(Directory.GetFiles(pathUser, "*.txt")(0))
        Assert.Equal("Age (yrs)	Height (m)	Volume (m³/ha)	Species	Stems (/ha)", lines(0))
        Assert.Equal("20	9	40	Pine	--", lines(3))
        Assert.Equal("10,6,20,Fir,1800", File.ReadAllLines(Directory.GetFiles(pathUser, "*.csv")(0))(2))
    End Sub

    <Fact>
    Public Sub ColumnChooserSelectionGivesTheSeries()
        Dim id As Integer = NewTestGraph(LoadRun())
        WhenOpen(Of frmColumns)(Sub(f)
                                    ' Col(2) is Volume, so the chosen series has YColID 2.
                                    f.lstUnSelected.SelectedItem = AppInfo(Graph(id).AppTypeID).Col(2)
                                    f.cmdAdd.PerformClick()
                                    f.cmdOk.PerformClick()
                                End Sub)
        SelectSeries(Graph(id))
        Assert.Equal(2, Graph(id).SerThm.Single.YColID)
        ' Ids in the column file that start at 1 are not positions: Height is column 1.
        File.WriteAllText(tmp & "FROM1.tcl", "*COLUMNS" & vbLf & "1	Age	yrs" & vbLf & "2	Height	m" & vbLf & "3	Volume	m3/ha" & vbLf & "*GROUPS" & vbLf & "All	0-2" & vbLf)
        File.WriteAllText(tmp & "from1.tdt", "*AppType" & vbLf & "FROM1" & vbLf & "*Data" & vbLf & "10	5	40" & vbLf)
        Dim ds As clsDataSource = GetDataSource(tmp & "from1.tdt", New ListBox, Nothing)
        LoadDataSource(ds)
        id = NewGraph("", ds.AppTypeID)
        SetGraphDefaults(id, 0, -1)
        For Each pass As Integer In {1, 2}
            WhenOpen(Of frmColumns)(Sub(f)
                                        ' Pass 2 makes no new choice and confirms the chooser with
                                        ' the series already chosen.
                                        If pass = 1 Then f.lstUnSelected.SelectedItem = AppInfo(Graph(id).AppTypeID).Col(1)
                                        f.cmdAdd.PerformClick()
                                        f.cmdOk.PerformClick()
                                    End Sub)
            Dim before() As clsSerThm = Graph(id).SerThm
            SelectSeries(Graph(id))
            Assert.Equal(1, Graph(id).SerThm.Single.YColID)
            ' Chosen again, the series is kept as it was.
            If pass = 2 Then Assert.Same(before.Single, Graph(id).SerThm.Single)
        Next
    End Sub

    <Fact>
    Public Sub ThemeChooserOffersTheWordsAndGivesOneThemeEach()
        Dim id As Integer = NewTestGraph(LoadRun())
        Dim offered As String = ""
        WhenOpen(Of frmColumns)(Sub(f)
                                    ' The offered list is captured before the choice. The Species
                                    ' words appear once each, in order of first appearance in the
                                    ' data: Pine, Fir, with Pine's second row adding nothing.
                                    offered = String.Join(",", f.lstUnSelected.Items.Cast(Of String))
                                    f.lstUnSelected.SelectedItem = "Fir"
                                    f.cmdAdd.PerformClick()
                                    f.cmdOk.PerformClick()
                                End Sub)
        SelectThemeRow(Graph(id))
        Assert.Equal("Pine,Fir", offered)
        ' Column 3 is Species, the theme column.
        Assert.Equal("Fir", Graph(id).SerThm.Single(Function(s) s.ThemeColID = 3).ThemeString)
    End Sub

    <Fact>
    Public Sub SavedTemplateLoadsBackAsTheNewIndexWithItsSeriesAndShapeTypes()
        Dim id As Integer = NewTestGraph(LoadRun())
        ReDim Graph(id).SerThm(0)
        Graph(id).SerThm(0) = New clsSerThm
        ' LookupGraphIDs runs before the template text is made from the graph.
        AddTheme(Graph(id).SerThm(0), Graph(id).GraphType, Graph(id).AppTypeID, -1, 1, 0)
        Graph(id).SerThm(0).SeriesType = eSeriesType.Visible Or eSeriesType.Point
        Graph(id).SerThm(0).ShapeType = eShape.square Or eShape.filled
        LookupGraphIDs(id)
        File.WriteAllText(tmp & "t.grt", txtGraphTemplate(Graph(id)))
        Dim loaded As Integer = LoadGraphTemplate(tmp & "t.grt")
        ' The loaded template is appended, so its index is the last one in Graph.
        Assert.Equal(Graph.GetUpperBound(0), loaded)
        Assert.Equal(eSeriesType.Visible Or eSeriesType.Point, Graph(loaded).SerThm(0).SeriesType)
        Assert.Equal(eShape.square Or eShape.filled, Graph(loaded).SerThm(0).ShapeType)
        ' A series without a theme stays without one.
        Assert.Equal(-1, Graph(loaded).SerThm(0).ThemeColID)
        ' A template whose column file is read first, and brings templates of its own from AutoLoad, is
        ' the one loaded.
        pathUser = tmp
        ' AUTO.tcl reuses the TEST columns so the AppType AUTO can be read. The template in
        ' AutoLoad/AUTO comes in with it and lands right after the template being loaded.
        File.Copy(tmp & "TEST.tcl", tmp & "AUTO.tcl")
        Directory.CreateDirectory(tmp & "AutoLoad/AUTO")
        File.WriteAllText(tmp & "AutoLoad/AUTO/other.grt", "*Graph" & vbLf & "AppType	AUTO" & vbLf & "Name	Other" & vbLf)
        File.WriteAllText(tmp & "mine.grt", "*Graph" & vbLf & "AppType	AUTO" & vbLf & "Name	Mine" & vbLf)
        loaded = LoadGraphTemplate(tmp & "mine.grt")
        Assert.Equal("Mine", Graph(loaded).Name)
        Assert.Equal("Other", Graph(loaded + 1).Name)
    End Sub

    <Fact>
    Public Sub SavedDataSourceKeepsItsCellsWithoutData()
        ' Species begins with no data, and Stems is never read: both are written as no data, "--".
        File.WriteAllText(tmp & "NODATA.tcl", "*COLUMNS" & vbLf & "0	Age	yrs" & vbLf & "1	Species" & vbLf & "2	Stems	/ha" & vbLf)
        File.WriteAllText(tmp & "nodata.tdt", "*AppType" & vbLf & "NODATA" & vbLf & "*Data" & vbLf & "10	--" & vbLf & "20	Pine" & vbLf)
        Dim ds As clsDataSource = GetDataSource(tmp & "nodata.tdt", New ListBox, Nothing)
        LoadDataSource(ds)
        Dim id As Integer = NewGraph("", ds.AppTypeID)
        Dim saved As String = txtSaveDataSource(ds, Graph(id), False)
        Assert.EndsWith("*Data" & nl & "10	--	--" & nl & "20	Pine	--" & nl, saved)
    End Sub

    <Fact>
    Public Sub SaveGraphTemplateKeepsTheWholeFolderOnTheTemplate()
        Dim id As Integer = NewTestGraph(LoadRun())
        pathUser = tmp
        ' A separate main window supplies the menu and is disposed by Using. The dialog it shows
        ' is accepted, and frmPLOTSY is skipped in the match.
        Using f As New frmPLOTSY
            WhenOpen(Of Form)(Sub(d) d.AcceptButton.PerformClick(), GetType(frmPLOTSY))
            f.tsmSaveGraphTemplate.PerformClick()
        End Using
        ' The template is saved in the folder TEST under pathUser, and the graph keeps that whole
        ' path.
        Assert.Equal(tmp & "TEST/", Graph(id).Path)
        Assert.True(File.Exists(Graph(id).Path & Graph(id).FileName))
    End Sub

    <Fact>
    Public Sub DataViewShowsRunInfoAndTheColumnsWithWords()
        Dim frm As frmPLOTSY = MainFormTests.ShowMain()
        Try
            ' The run has no graph yet: its column chooser is cancelled.
            WhenOpen(Of frmColumns)(Sub(f) f.cmdCancel.PerformClick())
            MainFormTests.CallPrivate(frm, "LoadFile", WriteRun())
            frm.tsmViewDataSource.PerformClick()
            ' Using disposes the data window. Row 1 holds Fir, and cell 4 of row 2 is Stems with
            ' no data. The run's "Site : Creek" is shown as "Site: Creek".
            Using f As frmData = Application.OpenForms.OfType(Of frmData).Single
                Assert.Contains("Site: Creek", f.txtHeader.Text)
                Assert.Equal("Species", f.grdData.Columns(3).HeaderText)
                Assert.Equal("Fir", f.grdData.Rows(1).Cells(3).Value)
                Assert.Equal("--", f.grdData.Rows(2).Cells(4).Value)
            End Using
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EditStylesAppliesAChangedFontAndLineTypeSavesThemOnOkAndCancelRestores()
        Dim frm As frmPLOTSY = MainFormTests.ShowMain()
        ' pathProg and both style arrays are kept here so the Finally block can put them back.
        Dim keep As String = pathProg, keepFonts() As typFont = DirectCast(Fonts.Clone, typFont()), keepLines() As typLineStyle = DirectCast(LineStyle.Clone, typLineStyle())
        Dim fnt As Integer = LookupFontID("Title"), line As Integer = LookupLineStyleID("Line1")
        ' With pathProg on the test folder, the style.txt written on OK lands there.
        pathProg = tmp
        Try
            ' Cancel runs first, because a style.txt written by OK would make cancel's check for
            ' no file fail.
            For Each ok As Boolean In {False, True}
                WhenOpen(Of frmStyle)(Sub(f)
                                          f.lstLineStyles.SelectedIndex = line
                                          f.cmbLineType.SelectedIndex = 1
                                          ' The font dialog: size 20.
                                          WhenOpen(Of Form)(Sub(d)
                                                                ' The font dialog's size list is the ListBox holding
                                                                ' "20". frmStyle is skipped because it is still open
                                                                ' and modal.
                                                                d.Controls.OfType(Of ListBox).First(Function(l) l.Items.Contains("20")).SelectedItem = "20"
                                                                d.AcceptButton.PerformClick()
                                                            End Sub, GetType(frmStyle))
                                          f.lstFonts.SelectedIndex = fnt
                                          ' This double-click opens the font dialog, which is why
                                          ' its WhenOpen is registered just before.
                                          MainFormTests.CallPrivate(f, "lstFonts_DoubleClick", f.lstFonts, EventArgs.Empty)
                                          If ok Then f.cmdOk.PerformClick() Else f.cmdCancel.PerformClick()
                                      End Sub)
                frm.tsmEditStyles.PerformClick()
                ' After Cancel, the size and line type must match the values kept before the pass.
                Assert.Equal(If(ok, 20, keepFonts(fnt).fnt.Size), Fonts(fnt).fnt.Size)
                Assert.Equal(If(ok, "Dash", keepLines(line).LineTypename), LineStyle(line).LineTypename)
                Assert.Equal(ok, File.Exists(tmp & "style.txt"))
            Next
            Dim saved As String = File.ReadAllText(tmp & "style.txt")
            Assert.Contains("Line1	Dash,", saved)
            Assert.Matches("Title	[^,]+,20", saved)
        Finally
            ' Restoring in Finally keeps a failed assertion from leaving changed styles or paths
            ' for the tests that follow.
            pathProg = keep
            Fonts = keepFonts
            LineStyle = keepLines
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsPlotsyVersionWithoutDravolorsActivitiesLine()
        Using f As New frmAbout
            ' The About form is shown modeless, so no WhenOpen is needed.
            f.Show()
            Assert.StartsWith("Version 2.0", f.Version.Text)
            Assert.False(f.lblActivities.Visible)
        End Using
    End Sub

End Class
