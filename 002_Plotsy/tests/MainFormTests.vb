Imports System.Reflection

''' <summary>
''' The main window's jobs, run through its own handlers on a shown form under Xvfb.
''' </summary>
Public Class MainFormTests

    Private Shared Function DataFile(name As String) As String
        ' The folder name carries the process id, so separate test processes never share or
        ' overwrite each other's copies.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "PlotsyTests" & Diagnostics.Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(folder)
        ' Every call copies the whole shipped data folder again, overwriting earlier copies. Files
        ' that tests write under other names stay in place. The returned path need not exist,
        ' which the test with missing.tdt relies on.
        For Each f As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
            File.Copy(f, Path.Combine(folder, Path.GetFileName(f)), True)
        Next
        Return Path.Combine(folder, name)
    End Function

    ''' <summary>Shows the main window (the default instance, as the program starts it) with its start-up timer
    ''' (command line, monitors) stopped.</summary>
    Friend Shared Function ShowMain() As frmPLOTSY
        ' Module state outlives a closed window in the test process; the program itself starts once.
        glbGraphID = -1
        ' Graph is emptied and pc gets four slots (0 to 3), so each test starts with no templates,
        ' whatever an earlier test left behind.
        ReDim Graph(-1)
        ReDim pc(3)
        ' Under the test runner the program folder is the runner's, so the shipped styles and page
        ' layout are read from the tests' own folder.
        If Colours.Length = 0 Then LoadStyles(AppDomain.CurrentDomain.BaseDirectory & "\", "style.txt")
        If Layouts.Length = 0 Then LoadLayout(AppDomain.CurrentDomain.BaseDirectory & "\", "Page.lay")
        ' This is the default instance from My.Forms. Once a closed window is disposed, reading it
        ' again gives a new window, which the layout-defaults test relies on to see a fresh start.
        Dim frm As frmPLOTSY = Plotsy.My.MyProject.Forms.frmPLOTSY
        frm.Show()
        frm.timStart.Enabled = False
        ' Pending messages are pumped so that the Show handlers and first paint finish before a
        ' test acts on the window.
        Application.DoEvents()
        Return frm
    End Function

    Friend Shared Function CallPrivate(frm As Form, name As String, ParamArray args() As Object) As Object
        ' The method is looked up by name among non-public instance methods. An unknown name gives
        ' Nothing and then a NullReferenceException, and an exception inside the method arrives
        ' wrapped in a TargetInvocationException.
        Return frm.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, args)
    End Function

    <Fact>
    Public Sub OpeningASavedGraphSelectsItsTemplateAndDrawsIt()
        Dim frm As frmPLOTSY = ShowMain()
        ' Loading a .gph adds one data source and selects the saved template, which is what the
        ' checks below read.
        CallPrivate(frm, "LoadFile", DataFile("demo1.gph"))
        Assert.Equal(1, frm.lstDataSource.Items.Count)
        Assert.Equal("demo1", CType(frm.lstGraphTemplate.SelectedItem, clsGraph).Name)
        Assert.Equal(2, Graph(frm.lstGraphTemplate.SelectedIndex).SerThm.Length)
        Dim bmp As Bitmap = CType(frm.picMain.Image, Bitmap)
        Assert.NotNull(bmp)
        ' A file that can't be read, or whose column file isn't there, is reported and listed without an AppType.
        File.WriteAllText(DataFile("noapp.tdt"), "*AppType" & vbLf & "NOSUCH" & vbLf & "*Data" & vbLf & "10	900" & vbLf)
        For Each name As String In {"missing.tdt", "noapp.tdt"}
            ' The handler for the modal report is registered before LoadFile, because the report
            ' would otherwise block the call. It is dismissed through its AcceptButton.
            DialogTests.WhenOpen(Of Form)(Sub(d) d.AcceptButton.PerformClick(), GetType(frmPLOTSY))
            CallPrivate(frm, "LoadFile", DataFile(name))
            ' The newest source is the last item; -1 marks it as having no AppType.
            Assert.Equal(-1, CType(frm.lstDataSource.Items(frm.lstDataSource.Items.Count - 1), clsDataSource).AppTypeID)
        Next
        frm.Close()
    End Sub

    <Fact>
    Public Sub DeletingTheOnlyDataSourceRemovesItAndDisablesTheGraphCommands()
        Dim frm As frmPLOTSY = ShowMain()
        CallPrivate(frm, "LoadFile", DataFile("demo1.gph"))
        ' Removing the only source leaves nothing to graph, so the new-graph and save commands
        ' must go disabled.
        frm.tscDeleteDataSource.PerformClick()
        Assert.Equal(0, frm.lstDataSource.Items.Count)
        Assert.False(frm.tsbNewGraphType.Enabled)
        Assert.False(frm.tsbSaveGraph.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SameScaleSpansTheSourcesWithATemplateAndSkipsOneWithout()
        Dim frm As frmPLOTSY = ShowMain()
        Try
            CallPrivate(frm, "LoadFile", DataFile("demo1.gph"))
            ' Lines are tab-separated and of AppType DEMO, the same as demo1, so this source can
            ' share its template.
            File.WriteAllText(DataFile("old.tdt"), "*AppType" & vbLf & "DEMO" & vbLf & "*Data" & vbLf & "0	0	0	Fd" & vbLf & "120	30	400	Fd" & vbLf)
            CallPrivate(frm, "LoadFile", DataFile("old.tdt"))
            ' A source of another AppType, opened as a data source, has no graph template yet.
            File.WriteAllText(DataFile("OTHER.tcl"), "*COLUMNS" & vbLf & "0	Age	yrs" & vbLf & "1	Stems	/ha" & vbLf)
            File.WriteAllText(DataFile("other.tdt"), "*AppType" & vbLf & "OTHER" & vbLf & "*Data" & vbLf & "10	900" & vbLf)
            ' The source is built and loaded directly rather than through LoadFile, so no template
            ' is picked for it and its curGraphTemplateID stays -1.
            LoadDataSource(GetDataSource(DataFile("other.tdt"), frm.lstDataSource, Nothing))
            frm.optFour.Checked = True
            For i As Integer = 0 To 2
                ' All three sources are selected: demo1, old.tdt and the template-less OTHER
                ' source.
                frm.lstDataSource.SetSelected(i, True)
            Next
            Assert.Equal(-1, CType(frm.lstDataSource.Items(2), clsDataSource).curGraphTemplateID)
            frm.chkScale.Checked = True
            ' The expected 120 matches old.tdt's largest first-column value. The OTHER source's 10
            ' is skipped because it has no template.
            Assert.Equal(120.0, Graph(0).Axes(0).calcMax)
        Finally
            ' Scale and layout are reset even on failure, because module state carries over to the
            ' next test.
            frm.chkScale.Checked = False
            frm.optSingle.Checked = True
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ScreenLayoutDefaultsAreReadBackAtTheNextStart()
        Dim frm As frmPLOTSY = ShowMain()
        frm.optFour.Checked = True
        frm.chkGraphOnly.Checked = True
        ' Four-up and graph-only are saved as defaults, then the window is closed so that a new
        ' one reads them at start-up.
        frm.tsmSaveScreenLayoutDefaults.PerformClick()
        frm.Close()
        Dim again As frmPLOTSY = ShowMain()
        Assert.True(again.optFour.Checked)
        Assert.True(again.chkGraphOnly.Checked)
        ' The single layout and a full page are saved back, so later tests do not start four-up.
        again.optSingle.Checked = True
        again.chkGraphOnly.Checked = False
        again.tsmSaveScreenLayoutDefaults.PerformClick()
        again.Close()
    End Sub

    <Fact>
    Public Sub ExitRemovesTheTempDataFiles()
        Dim frm As frmPLOTSY = ShowMain()
        ' pathTemp is the program's temp folder; closing the window must delete what it finds
        ' there.
        Dim tmp As String = Path.Combine(pathTemp, "left-over.tdt")
        File.WriteAllText(tmp, "")
        frm.Close()
        Assert.False(File.Exists(tmp))
    End Sub

    <Fact>
    Public Sub ScreenLayoutsShowTwoSourcesSideBySideOrOverlaid()
        Dim frm As frmPLOTSY = ShowMain()
        ' The first source, of another AppType, has no graph template; overlaid, the two after it are drawn.
        File.WriteAllText(DataFile("OTHER.tcl"), "*COLUMNS" & vbLf & "0	Age	yrs" & vbLf & "1	Stems	/ha" & vbLf)
        File.WriteAllText(DataFile("other.tdt"), "*AppType" & vbLf & "OTHER" & vbLf & "*Data" & vbLf & "10	900" & vbLf)
        ' The OTHER source sits at index 0, and the two demo1 loads follow it at 1 and 2.
        LoadDataSource(GetDataSource(DataFile("other.tdt"), frm.lstDataSource, Nothing))
        CallPrivate(frm, "LoadFile", DataFile("demo1.gph"))
        CallPrivate(frm, "LoadFile", DataFile("demo1.gph"))
        ' Only the two demo1 copies are selected, so both display modes can be shown without
        ' asking for a template.
        frm.lstDataSource.SetSelected(1, True)
        frm.lstDataSource.SetSelected(2, True)
        Try
            frm.optVert.Checked = True
            Assert.Equal(eDisplayMode.Vertical, curDisplayMode)
            frm.optOverlay.Checked = True
            Assert.Equal(eDisplayMode.Overlay, curDisplayMode)
            ' Its AppType has no template yet, so the program asks for the columns of a new one: cancelled.
            DialogTests.WhenOpen(Of frmColumns)(Sub(f) f.cmdCancel.PerformClick())
            frm.lstDataSource.SetSelected(0, True)
            ' Even with the dialog cancelled, the selected OTHER source becomes the first current
            ' source.
            Assert.Same(frm.lstDataSource.Items(0), curDataSource(0))
            Assert.True(frm.cmbOverlayMode.Enabled)
            Assert.Equal("Line Types", frm.cmbOverlayMode.Text)
        Finally
            frm.optSingle.Checked = True
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SavedGraphsReopenFromRecentFilesWithTheirOwnTemplates()
        Dim frm As frmPLOTSY = ShowMain()
        Try
            File.Copy(DataFile("demo1.gph"), DataFile("demo2.gph"), True)
            ' Save Graph suggests the source's name in the user folder: each graph gets a folder of its own.
            For Each name As String In {"demo1", "demo2"}
                ' Each pass points the user folder at a folder named after the graph, so the two
                ' saves land in different places.
                pathUser = DataFile(name) & "/"
                frm.lstDataSource.ClearSelected()
                CallPrivate(frm, "LoadFile", DataFile(name & ".gph"))
                ' The save dialog is accepted with its suggested name.
                DialogTests.WhenOpen(Of Form)(Sub(d) d.AcceptButton.PerformClick(), GetType(frmPLOTSY))
                frm.tsbSaveGraph.PerformClick()
            Next
            For i As Integer = 0 To 1
                ' The DropDownOpening handler is invoked directly, because clicking an item does
                ' not open the menu that fills the list.
                CallPrivate(frm, "tsRecentFiles_DropDownOpening", frm.tsmRecentFiles, EventArgs.Empty)
                ' Each pass rebuilds the list and then opens item i, adding the reopened graph as
                ' a new source at index 2, then 3.
                frm.tsmRecentFiles.DropDownItems(i).PerformClick()
            Next
            ' The newest first: demo2's graph, then demo1's.
            For Each i As Integer In {2, 3}
                frm.lstDataSource.ClearSelected()
                frm.lstDataSource.SelectedIndex = i
                Dim ds As clsDataSource = CType(frm.lstDataSource.Items(i), clsDataSource)
                Assert.Equal(ds.curGraphTemplateID, frm.lstGraphTemplate.SelectedIndex)
                ' The expected names are indexed by i - 2, pairing index 2 with demo2 and index 3
                ' with demo1.
                Assert.Equal({"demo2", "demo1"}(i - 2), Graph(ds.curGraphTemplateID).Name)
            Next
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExportGraphWritesThePngChosenInTheDialog()
        Dim frm As frmPLOTSY = ShowMain()
        Try
            CallPrivate(frm, "LoadFile", DataFile("demo1.gph"))
            pathUser = DataFile("export") & "/"
            Directory.CreateDirectory(pathUser)
            DialogTests.WhenOpen(Of Form)(Sub(d)
                                              ' The format combo is found by its PNG entry and set
                                              ' to index 2, which the assertions below expect to
                                              ' produce a PNG.
                                              d.Controls.OfType(Of ComboBox).First(Function(c) c.Items.Contains("W3C Portable Network Graphics (PNG)")).SelectedIndex = 2
                                              d.AcceptButton.PerformClick()
                                          End Sub, GetType(frmPLOTSY))
            frm.tsmExportGraph.PerformClick()
            ' Using releases the file lock that Image.FromFile holds, before the temp folder is
            ' cleaned.
            Using png As Image = Image.FromFile(pathUser & "demo1.png")
                Assert.Equal(Imaging.ImageFormat.Png, png.RawFormat)
                ' The exported size must equal that of the first page bitmap in pc.
                Assert.Equal(pc(0).bt.Size, png.Size)
            End Using
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CopyPutsTheGraphOnTheClipboardAsAnImage()
        Dim frm As frmPLOTSY = ShowMain()
        Try
            CallPrivate(frm, "LoadFile", DataFile("demo1.gph"))
            ' Text is placed on the clipboard first, so an image left over from an earlier run
            ' cannot satisfy the check.
            Clipboard.SetText("before")
            frm.tsmCopy.PerformClick()
            ' Under Mono on X the clipboard offers an image but gives none back to the process that put it there.
            Assert.True(Clipboard.ContainsImage())
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RenameDataSourceFromTheMenuShowsTheTypedNameAndCancelKeepsIt()
        Dim frm As frmPLOTSY = ShowMain()
        Try
            CallPrivate(frm, "LoadFile", DataFile("demo1.gph"))
            ' The OK pass sets "Stand A", and the cancel pass types "Stand B", which must be
            ' discarded.
            For Each ok As Boolean In {True, False}
                DialogTests.WhenOpen(Of frmInput)(Sub(f)
                                                      f.txtText.Text = If(ok, "Stand A", "Stand B")
                                                      If ok Then f.cmdOk.PerformClick() Else f.cmdCancel.PerformClick()
                                                  End Sub)
                frm.tscRenameDataSourceDescription.PerformClick()
            Next
            Assert.Equal("Stand A", frm.lstDataSource.GetItemText(frm.lstDataSource.Items(0)))
            ' The window title is the source's name followed by " - Plotsy".
            Assert.Equal("Stand A - Plotsy", frm.Text)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GraphOnlyDrawsTheGraphWithoutThePage()
        Dim frm As frmPLOTSY = ShowMain()
        Try
            CallPrivate(frm, "LoadFile", DataFile("demo1.gph"))
            ' The box is cleared and then checked, so the change handler runs even when the saved
            ' defaults had already checked it.
            frm.chkGraphOnly.Checked = False
            frm.chkGraphOnly.Checked = True
            Assert.True(CL.GraphOnly)
            frm.chkGraphOnly.Checked = False
            Assert.False(CL.GraphOnly)
        Finally
            frm.Close()
        End Try
    End Sub

End Class
