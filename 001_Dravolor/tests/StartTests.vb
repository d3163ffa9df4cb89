Imports Microsoft.Win32

' The tests share Dravolor's module globals, its main window and its registry key, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The start and its jobs, through the main window as the program starts it, with the test folder
''' as the program folder (Style.txt and Activities.ez are copied there). The user's Dravolor settings are put
''' back after each test.
''' </summary>
Public Class StartTests
    Implements IDisposable

    Private Shared ReadOnly dataPath As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c) & "\"
    Private Shared ReadOnly keys() As String = {DravolorCurUserKey, DravolorCurUserKey & "\Recent Files"}
    Private ReadOnly saved As New Dictionary(Of String, Dictionary(Of String, Object))
    Private ReadOnly tmp As String = Path.Combine(Path.GetTempPath, "dravolor-start-" & Guid.NewGuid.ToString("N")) & "/"

    Public Sub New()
        For Each k As String In keys
            Dim rk As RegistryKey = Registry.CurrentUser.CreateSubKey(k)
            saved(k) = rk.GetValueNames.ToDictionary(Function(n) n, Function(n) rk.GetValue(n))
        Next
        Directory.CreateDirectory(tmp)
        Dim settings As RegistryKey = Registry.CurrentUser.CreateSubKey(DravolorCurUserKey)
        ' A first run would copy the test runner's (absent) samples folder.
        If settings.GetValue("UserPathNew", "").ToString = "" Then settings.SetValue("UserPathNew", tmp)
        settings.SetValue("Activities", "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each k As String In keys
            Dim rk As RegistryKey = Registry.CurrentUser.CreateSubKey(k)
            For Each n As String In rk.GetValueNames
                If Not saved(k).ContainsKey(n) Then rk.DeleteValue(n)
            Next
            For Each v As KeyValuePair(Of String, Object) In saved(k)
                rk.SetValue(v.Key, v.Value)
            Next
        Next
        Directory.Delete(tmp, True)
    End Sub

    ''' <summary>
    ''' Shows the main window (Load: paths, settings) and runs what its start-up timer runs (Start).
    ''' </summary>
    Private Shared Function StartMain() As frmDravolor
        ' Module state outlives a closed window in the test process; the program itself starts once.
        ProjectChanges = 0
        CompareChanges = 0
        Dim frm As frmDravolor = Dravolor.My.MyProject.Forms.frmDravolor
        frm.Show()
        frm.timStart.Enabled = False
        pathProg = dataPath
        ' Start opens a project named on the command line; the runner's arguments (test dll paths relative
        ' to its folder) name none from an empty folder.
        Dim cwd As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = Path.GetTempPath
        Try
            CallPrivate(frm, "Start")
        Finally
            Environment.CurrentDirectory = cwd
        End Try
        Return frm
    End Function

    ''' <summary>
    ''' A copy of the shipped archive named Activities.ez (the official name, so no warning) in folder, with its
    ''' dollars of another year.
    ''' </summary>
    Private Shared Sub MakeArchive(folder As String, year As Integer)
        Directory.CreateDirectory(folder)
        File.Copy(dataPath & "Activities.ez", folder & "Activities.ez", True)
        Using zip As New IO.Compression.ZipArchive(File.Open(folder & "Activities.ez", FileMode.Open), IO.Compression.ZipArchiveMode.Update)
            Dim ent As IO.Compression.ZipArchiveEntry = zip.GetEntry("Activities/Activities.txt")
            Dim txt As String
            Using r As New StreamReader(ent.Open)
                txt = r.ReadToEnd
            End Using
            ent.Delete()
            Using w As New StreamWriter(zip.CreateEntry("Activities/Activities.txt").Open)
                w.Write(Text.RegularExpressions.Regex.Replace(txt, "(\*ProgramYear\s+)\d+", "${1}" & year.ToString))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StartLoadsTheArchiveWithAnActivityWithMethodAndInputInEachCostSection()
        Dim frm As frmDravolor = StartMain()
        Assert.Equal(2022, ProgramYear)
        Assert.Equal("2022$", frm.lblProgramYear.Text)
        For Each sect As String In {"REG", "DEV", "CT", "HAR", "MAN"}
            Dim act As clsActivityTemplate = cActTemp.First(Function(a) a.cActSect.Code = sect)
            Assert.NotEmpty(act.cMethods)
            Assert.Contains(GlobalVars, Function(v) v.VarID.Any(Function(id) id.FormID = act.FormID AndAlso id.SectID > 0))
        Next
        ' Start has let the archive go; a file in neither archive nor folder reads as empty.
        Dim lines() As String = {"x"}
        LoadFile(dataPath & "Activities\Activities.txt", lines)
        Assert.Empty(lines)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ProjectListsAreFilledAndItemZeroShowsTheRegimeValue()
        Dim frm As frmDravolor = StartMain()
        Assert.Equal(3, frm.cmbSensitivity.Items.Count)
        Assert.Equal(GetTable(-1, GetTableID(-1, "BEC")).Data.GetUpperBound(1) + 2, frm.cmbBEC.Items.Count)
        ' A regime from Campbell River whose economics moved it to North Island.
        Dim rgm As New clsRegime, eco As New clsEconomics
        rgm.cLocation.BecCode = "CWH"
        rgm.cLocation.DistCode = "DCR"
        eco.cLocation.DistCode = "DNI"
        eco.cLocation.RegCode = "RWC"
        cECO = {eco}
        curEcoID = 0
        CallPrivate(frm, "ShowProject", eco, rgm)
        Assert.Equal("[CWH (Coastal Western Hemlock)]", frm.cmbBEC.Items(0).ToString)
        Assert.Equal("[Campbell River (DCR-RWC)]", frm.cmbDistrict.Items(0).ToString)
        Assert.Equal("DNI-RWC", CType(frm.cmbDistrict.SelectedItem, clsListItem).Key)
        Assert.Equal(0, frm.cmbBEC.SelectedIndex)
        frm.Close()
    End Sub

    <Fact>
    Public Sub NewProjectLeavesOnlyTheBuiltInDiscountSets()
        Dim frm As frmDravolor = StartMain()
        putDiscountAssumptions(New clsDiscountAssumptions With {.DiscountRate = 0.07, .Editable = True})
        frm.tsmNewProject.PerformClick()
        Assert.NotEmpty(cDIS)
        Assert.All(cDIS, Sub(d) Assert.False(d.Editable))
        Assert.Equal(cDIS.Length, frm.cmbDiscountAssumptions.Items.Count)
        Assert.Equal(0, frm.cmbDiscountAssumptions.SelectedIndex)
        Assert.Equal(0, frm.cmbRegime.Items.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AboutShowsVersionActivitiesFileAndProgramYear()
        Dim frm As frmDravolor = StartMain()
        Dim version As String = "", activities As String = ""
        WhenOpen(Of frmAbout)(Sub(f)
                                  version = f.Version.Text
                                  activities = f.lblActivities.Text
                                  f.Close()
                              End Sub)
        frm.AboutToolStripMenuItem.PerformClick()
        Assert.StartsWith("Version 2.0", version)
        Assert.Contains("Activities.ez", activities)
        Assert.Contains("2022", activities)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ClickingTheStatusTextListsTheMessages()
        Dim frm As frmDravolor = StartMain()
        frm.lblStatus.PerformClick()
        Assert.True(fMsg.Visible)
        Assert.Equal(cMessages.Length, fMsg.lstMsg.Items.Count)
        Assert.Contains(cMessages, Function(m) m.msg.StartsWith("Loaded: ") AndAlso m.msg.EndsWith("Activities.ez"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub RecentFilesAreListedNewestFirstWithoutRepeats()
        Dim frm As frmDravolor = StartMain()
        LoadRgmEco(SourceRoot & "data\samples\", "Sample.rgm", 0)
        frm.UpdateDropDown()
        frm.cmbRegime.SelectedIndex = 0
        ' The file dialog takes the name typed into its file name box.
        Dim answer = Sub(name As String) WhenOpen(Of Form)(Sub(d)
                                                               d.Controls.OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = tmp & name
                                                               d.AcceptButton.PerformClick()
                                                           End Sub)
        answer("a") : frm.mnuSaveAs.PerformClick()
        answer("b") : frm.mnuSaveAs.PerformClick()
        answer("a" & ExtFileName(7)) : frm.mnuOpen.PerformClick()
        frm.tsmRecentFiles.ShowDropDown()
        Assert.Equal({"1 " & tmp & "a" & ExtFileName(7), "2 " & tmp & "b" & ExtFileName(7)},
                     frm.tsmRecentFiles.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).Where(Function(t) t.Contains(tmp)))
        frm.tsmRecentFiles.HideDropDown()
        frm.Close()
    End Sub

    <Fact>
    Public Sub ChosenActivitiesFileIsLoadedAtTheNextStart()
        MakeArchive(tmp & "mine/", 2023)
        ' What File > Select Activities file stores.
        Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("Activities", tmp & "mine/Activities.ez")
        Dim frm As frmDravolor = StartMain()
        Assert.Equal(tmp & "mine/", pathActivities)
        Assert.Equal(2023, ProgramYear)
        Assert.Equal("2023$", frm.lblProgramYear.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub MissingActivitiesFileIsForgottenAndTheDefaultLoaded()
        Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("Activities", tmp & "gone/Activities.ez")
        WhenOpen(Of Form)(Sub(box) box.AcceptButton.PerformClick())
        Dim frm As frmDravolor = StartMain()
        Assert.Equal("", Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("Activities"))
        Assert.Equal(pathProg, pathActivities)
        Assert.Equal(2022, ProgramYear)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ExitKeepsTheShowFlagsForTheNextStart()
        Dim frm As frmDravolor = StartMain()
        Dim want As Boolean = Not frm.mnuShowReinvestmentIRR.Checked
        frm.mnuShowReinvestmentIRR.PerformClick()
        frm.mnuExit.PerformClick()
        Assert.True(frm.IsDisposed)
        ShowReinvestIRR = Not want
        frm = StartMain()
        Assert.Equal(want, ShowReinvestIRR)
        Assert.Equal(want, frm.mnuShowReinvestmentIRR.Checked)
        frm.Close()
    End Sub

End Class
