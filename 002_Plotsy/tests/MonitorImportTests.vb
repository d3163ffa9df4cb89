''' <summary>
''' Text import (File > Import Data, Paste as new Data Source) and folder monitoring (monitor.dat, the
''' temp monitor through which Dravolor hands data over), run through the main window's own code.
''' </summary>
Public Class MonitorImportTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own folder. The trailing
    ''' "/" lets file names be joined with &amp;.
    ''' </summary>
    Private ReadOnly tmp As String = Path.Combine(Path.GetTempPath, "plotsy-monitor-" & Guid.NewGuid.ToString("N")) & "/"
    ''' <summary>
    ''' The 50 ms ticks reach the form's thread while a modal dialog runs its own message loop,
    ''' which is how the dialogs get answered.
    ''' </summary>
    Private ReadOnly answer As New Timer With {.Interval = 50}
    Private finished As Boolean
    ''' <summary>The template the import dialog is set to before OK; "" keeps the one it offers.</summary>
    Private importAs As String = ""

    ''' <summary>
    ''' Answers the dialogs the jobs open from a timer that runs inside their modal loops: OK on the
    ''' import dialog (set to importAs first), the last column on the column chooser (a new data source without a graph
    ''' opens it), Cancel on message boxes.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(tmp)
        LoadShippedTemplates()
        Dim prog As String = AppDomain.CurrentDomain.BaseDirectory & "\"
        If Colours.Length = 0 Then LoadStyles(prog, "style.txt")
        If Layouts.Length = 0 Then LoadLayout(prog, "Page.lay")
        AddHandler answer.Tick, Sub()
                                    ' Dispose may run on another thread; the timer stops itself on its own.
                                    If finished Then
                                        answer.Stop()
                                        Exit Sub
                                    End If
                                    ' The list of forms is copied first, because pressing OK
                                    ' closes a form and changes OpenForms during the loop.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                        If TypeOf f Is frmImport Then
                                            If importAs <> "" Then CType(f, frmImport).cmbTemplate.SelectedItem = importAs
                                            CType(f, frmImport).cmdOk.PerformClick()
                                        ElseIf TypeOf f Is frmColumns Then
                                            With CType(f, frmColumns)
                                                ' Picks the last unselected column. With an empty
                                                ' list the index is -1 and the selection is cleared.
                                                .lstUnSelected.SelectedIndex = .lstUnSelected.Items.Count - 1
                                                .cmdAdd.PerformClick()
                                                .cmdOk.PerformClick()
                                            End With
                                        ElseIf f.GetType.Name.Contains("MessageBox") Then
                                            ' Setting DialogResult on a modal form closes it. The
                                            ' message box is found by its type name, because its
                                            ' class is not used directly here.
                                            f.DialogResult = DialogResult.Cancel
                                        End If
                                    Next
                                End Sub
        answer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag is set before Stop, so a tick already queued on the form's thread stops the
        ' timer and answers nothing.
        finished = True
        answer.Stop()
        ' Deletes the folder recursively, including every file the test wrote into it.
        Directory.Delete(tmp, True)
    End Sub

    ''' <summary>
    ''' The import templates of the program folder (the test runner's own folder is another).
    ''' </summary>
    Private Shared Sub LoadShippedTemplates()
        ' pathProg is swapped for the runner's folder only while LoadTemplates runs, then restored
        ' for the rest of the code.
        Dim keep As String = pathProg
        pathProg = AppDomain.CurrentDomain.BaseDirectory & "\"
        LoadTemplates()
        pathProg = keep
    End Sub

    Private Shared Function ShowMain() As frmPLOTSY
        Dim frm As frmPLOTSY = MainFormTests.ShowMain()
        ' Templates are loaded again after the window has started, so the shipped set is the one
        ' in place for the test.
        LoadShippedTemplates()
        Return frm
    End Function

    ''' <summary>
    ''' Lets the watcher's events reach the form until done says so, at most five seconds.
    ''' </summary>
    Private Shared Sub WaitFor(done As Func(Of Boolean))
        ' The deadline is five seconds. On timeout the method returns quietly, and the next
        ' assertion reports the failure.
        Dim limit As DateTime = Now.AddSeconds(5)
        While Not done() AndAlso Now < limit
            ' DoEvents lets the watcher's queued events reach the form, and the 20 ms sleep keeps
            ' the wait from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub ImportDataReadsAFixedWidthFileWithTheTemplateOfItsExtension()
        Dim frm As frmPLOTSY = ShowMain()
        File.WriteAllLines(tmp & "stand.txt", {"Age       Height    Volume", "        10       3.5         8", "        20       7.0        33"})
        ' The String array is wrapped in an Object array so that it reaches ImportFiles as one
        ' argument. Passed alone, it would be taken as the ParamArray itself.
        Dim ds() As clsDataSource = CType(MainFormTests.CallPrivate(frm, "ImportFiles", New Object() {New String() {tmp & "stand.txt"}}), clsDataSource())
        Assert.Single(ds)
        Assert.Equal("Columns", ds(0).AppType)
        ' Two data lines give a RowAmt of 1. Row 1 holds the second line: 20, 7.0, 33.
        Assert.Equal(1, ds(0).RowAmt)
        Assert.Equal({20.0, 7.0, 33.0}, {ds(0).Data(0, 1), ds(0).Data(1, 1), ds(0).Data(2, 1)})
        frm.Close()
    End Sub

    <Fact>
    Public Sub ImportDataReadsATassFileFromTheLineAfterTheDashes()
        Dim frm As frmPLOTSY = ShowMain()
        ' The lines above the dashes become the Header, joined with vbCrLf, and the blank line is
        ' dropped. The lines below the dashes are data, so row 1 is 30, 13.5, 1550.
        File.WriteAllLines(tmp & "tass1.sum", {"TASS stand summary", "Site index 30", "", "   Age   TopHt", "------------------",
                                               "    20     9.0    1700", "    30    13.5    1550"})
        Dim ds As clsDataSource = CType(MainFormTests.CallPrivate(frm, "ImportFiles", New Object() {New String() {tmp & "tass1.sum"}}), clsDataSource())(0)
        Assert.Equal("TASS", ds.AppType)
        Assert.Equal("TASS stand summary" & vbCrLf & "Site index 30" & vbCrLf, ds.Header)
        Assert.Equal(1, ds.RowAmt)
        Assert.Equal({30.0, 13.5, 1550.0}, {ds.Data(0, 1), ds.Data(1, 1), ds.Data(2, 1)})
        frm.Close()
    End Sub

    <Fact>
    Public Sub PastedTextBecomesANewDataSourceEachTime()
        Dim frm As frmPLOTSY = ShowMain()
        Clipboard.SetText("Age       Volume" & vbCrLf & "        10        30" & vbCrLf & "        20        60" & vbCrLf)
        ' Pasting the same text twice must give two sources with different file names.
        frm.GraphFromClipboardToolStripMenuItem.PerformClick()
        frm.GraphFromClipboardToolStripMenuItem.PerformClick()
        Dim ds() As clsDataSource = frm.lstDataSource.Items.Cast(Of clsDataSource).ToArray
        Assert.Equal(2, ds.Length)
        Assert.NotEqual(ds(0).Filename, ds(1).Filename)
        Assert.Equal(1, ds(1).RowAmt)
        Assert.Equal(60.0, ds(1).Data(1, 1))
        frm.Close()
    End Sub

    <Fact>
    Public Sub ImportDataReadsTheFileWithTheTemplateChosenInTheImportDialog()
        Dim frm As frmPLOTSY = ShowMain()
        ' A TASS table in a .txt file, whose extension offers the Columns template.
        File.WriteAllLines(tmp & "tass.txt", {"TASS stand summary", "", "   Age   TopHt", "------------------", "    20     9.0    1700", "    30    13.5    1550"})
        ' Set before the click, so the timer switches the import dialog to this template before
        ' pressing OK.
        importAs = "TASS"
        DialogTests.WhenOpen(Of Form)(Sub(d)
                                          ' The file path is typed into the open dialog's focused
                                          ' control, then its default button is pressed.
                                          d.ActiveControl.Text = tmp & "tass.txt"
                                          d.AcceptButton.PerformClick()
                                      End Sub, GetType(frmPLOTSY))
        frm.tsmImportData.PerformClick()
        Dim ds As clsDataSource = Assert.Single(frm.lstDataSource.Items.Cast(Of clsDataSource))
        Assert.Equal("TASS", ds.AppType)
        Assert.Equal({30.0, 13.5, 1550.0}, {ds.Data(0, 1), ds.Data(1, 1), ds.Data(2, 1)})
        frm.Close()
    End Sub

    <Fact>
    Public Sub AMonitorAddedInTheDialogLoadsANewFileAndIsThereAgainAtTheNextStart()
        Dim frm As frmPLOTSY = ShowMain()
        ' The monitor array and monitor.dat are kept so that Finally can put back what the user
        ' had.
        Dim keep() As clsMonitor = cMonitor, dat As String = pathUser & "monitor.dat"
        Dim keepDat As String = If(File.Exists(dat), File.ReadAllText(dat), Nothing)
        Dim data As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data") & "/"
        File.Copy(data & "DEMO.tcl", tmp & "DEMO.tcl")
        Dim sources = Function(f As frmPLOTSY) f.lstDataSource.Items.Cast(Of clsDataSource)
        Try
            ' The array is emptied so the dialog starts with no monitors and the new one is the
            ' only entry.
            ReDim cMonitor(-1)
            DialogTests.WhenOpen(Of frmMonitor)(Sub(f)
                                                    f.butAdd.PerformClick()
                                                    f.txtName.Text = "Runs"
                                                    f.txtFolder.Text = tmp
                                                    f.cmdOk.PerformClick()
                                                End Sub)
            frm.tsmMonitorFolder.PerformClick()
            ' The file is copied only after the monitor is set up, so it must arrive through the
            ' watcher's event.
            File.Copy(data & "DEMO-run1.tdt", tmp & "run1.tdt")
            WaitFor(Function() sources(frm).Any(Function(d) d.Filename = "run1.tdt"))
            Assert.Equal("Runs", Assert.Single(sources(frm)).cMonitor.Name)
            ' The watcher would outlive the closed window in the test process.
            frm.WatchDisable(cMonitor(0))
            frm.Close()

            ' The program starts again, without files on its command line.
            ReDim cMonitor(-1)
            frm = ShowMain()
            ' Sets the application's private command-line collection to empty through reflection,
            ' so the start-up tick finds no files to open.
            GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Plotsy.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)({}))
            ' The tick is called directly because ShowMain stopped the timer. It is what reads
            ' monitor.dat back.
            MainFormTests.CallPrivate(frm, "timStart_Tick", frm.timStart, EventArgs.Empty)
            ' TempMonitor is left out, so only the monitor read back from monitor.dat is checked.
            Dim back As clsMonitor = Assert.Single(cMonitor, Function(m) m IsNot TempMonitor)
            Assert.Equal({"Runs", tmp}, {back.Name, back.Folder})
            Assert.Contains(sources(frm), Function(d) d.Filename = "run1.tdt" AndAlso d.cMonitor Is back)
        Finally
            ' Every watcher is switched off, so none outlives the test and fires into a closed
            ' window.
            For Each m As clsMonitor In cMonitor
                frm.WatchDisable(m)
            Next
            cMonitor = keep
            ' With no monitor.dat beforehand, the file written by the test is deleted. Otherwise
            ' the earlier text is restored.
            If keepDat Is Nothing Then File.Delete(dat) Else File.WriteAllText(dat, keepDat)
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TempMonitorLoadsTheFilesThereAndSelectsOneWrittenLater()
        Dim frm As frmPLOTSY = ShowMain()
        Dim data As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data") & "/"
        ' The file is already present before the temp monitor starts, so UpdateMonitoring must
        ' load it as an existing file.
        File.Copy(data & "DEMO.tcl", pathTemp & "DEMO.tcl", True)
        File.Copy(data & "DEMO-run1.tdt", pathTemp & "sent1.tdt", True)
        ReDim cMonitor(-1)
        AddTempMonitor()
        MainFormTests.CallPrivate(frm, "UpdateMonitoring")
        Dim sources = Function() frm.lstDataSource.Items.Cast(Of clsDataSource)
        Assert.Contains(sources(), Function(d) d.Filename = "sent1.tdt" AndAlso d.cMonitor Is TempMonitor AndAlso d.RowAmt > 0)

        ' This file appears only after monitoring began. It must come in through the watcher and
        ' become the selected source.
        File.Copy(data & "DEMO-run1.tdt", pathTemp & "sent2.tdt", True)
        WaitFor(Function() sources().Any(Function(d) d.Filename = "sent2.tdt"))
        Dim sent2 As clsDataSource = Assert.Single(sources(), Function(d) d.Filename = "sent2.tdt")
        Assert.Same(sent2, frm.lstDataSource.SelectedItem)
        Assert.True(sent2.RowAmt > 0)

        ' Deleting the file must remove its source from the list as well.
        File.Delete(pathTemp & "sent2.tdt")
        WaitFor(Function() Not sources().Contains(sent2))
        Assert.DoesNotContain(sent2, sources())
        MainFormTests.CallPrivate(frm, "WatchDisable", TempMonitor)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AMonitorOnAFolderThatIsNotThereIsToldAndLeftOn()
        Dim frm As frmPLOTSY = ShowMain()
        ' The folder is never created, so the watcher cannot be set up for it.
        Dim cMon As New clsMonitor With {.Name = "Gone", .Folder = tmp & "missing", .IsMonitoring = True, .LoadExisting = True, .OnCreate = True}
        cMonitor = {cMon}
        MainFormTests.CallPrivate(frm, "UpdateMonitoring")
        ' No watcher is created, yet IsMonitoring stays True, so the monitor is kept switched on.
        Assert.Null(cMon.fsw)
        Assert.True(cMon.IsMonitoring)
        frm.Close()
    End Sub

End Class
