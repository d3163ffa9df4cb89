''' <summary>
''' Regime files, projects, the Costs sheet, discount assumptions and location. Dravolor is
''' started as frmDravolor_Load and Start do, without showing the window: the program folder is the
''' build's bin/Dravolor, the user folder (holding the samples, as after a first run) and the temp
''' (drop) folder are new temp folders. Handlers are called as their menus and controls call them.
''' </summary>
<Collection("Program state")>
Public Class RegimesProjectsCostsTests

    ''' <summary>
    ''' The program's main window, shared by every test in the class; the first constructor sets it
    ''' through Start, and later tests reuse it along with the module state it drives.
    ''' </summary>
    Private Shared Main As frmDravolor
    ''' <summary>
    ''' Regime text that Start writes to the user folder as Second.rgm: two data rows at ages 40 and
    ''' 80, district DKA and BEC IDF, and a Logs product linked to Sawlog volumes.
    ''' </summary>
    Private Shared ReadOnly Second As String = "*AppType" & vbCrLf & "TIPSY" & vbCrLf & "*Header" & vbCrLf & "Second regime" & vbCrLf &
        "*DravolorVars" & vbCrLf & "GYMODEL" & vbTab & "TIPSY" & vbCrLf & "DISTRICTCODE" & vbTab & "DKA" & vbCrLf & "BEC" & vbTab & "IDF" & vbCrLf &
        "*DravolorData" & vbCrLf & "#ID" & vbTab & "Age" & vbTab & "Ht" & vbTab & "gVol" & vbTab & "mVol" & vbTab & "gStems" & vbTab & "mStems" & vbTab & "gVPT" & vbTab & "mVPT" & vbTab & "LRF" & vbTab & "PL" & vbCrLf &
        "40" & vbTab & "40" & vbTab & "8" & vbTab & "90" & vbTab & "60" & vbTab & "1500" & vbTab & "180" & vbTab & "0.1" & vbTab & "0.3" & vbTab & "1" & vbTab & "60" & vbCrLf &
        "80" & vbTab & "80" & vbTab & "16" & vbTab & "290" & vbTab & "260" & vbTab & "1500" & vbTab & "780" & vbTab & "0.2" & vbTab & "0.3" & vbTab & "1" & vbTab & "260" & vbCrLf &
        "*Product" & vbCrLf & "Logs" & vbTab & "PL" & vbCrLf & "Link" & vbTab & "Logs" & vbCrLf & "Age" & vbTab & "Sawlog" & vbCrLf & "yrs" & vbCrLf & "40" & vbTab & "42" & vbCrLf & "80" & vbTab & "182" & vbCrLf & "*EOF"

    ''' <summary>
    ''' Regime with a commercial thinning at 40, so its data has three rows at age 40 and its
    ''' product table three values at 40.
    ''' </summary>
    Private Shared ReadOnly Thinned As String = String.Join(vbCrLf, "*AppType", "TIPSY", "*Header", "Thinned regime", "*Activities", "CT" & vbTab & vbTab & "YES" & vbTab & "40",
        "*DravolorData", "#ID	Age	Ht	gVol	mVol	gStems	mStems	gVPT	mVPT	LRF	PL", "20	20	8	90	60	1500	180	0.1	0.3	1	60",
        "40	40	14	250	200	1400	700	0.2	0.3	1	200", "40	40	14	150	120	800	400	0.2	0.3	1	120", "40	40	14	100	80	600	300	0.2	0.3	1	80",
        "60	60	18	300	260	800	600	0.4	0.4	1	260", "80	80	22	420	380	780	600	0.5	0.6	1	380",
        "*Product", "Logs	PL", "Link	Logs", "Age	Sawlog", "yrs", "20	40", "40	160", "40	100", "40	60", "60	200", "80	300")

    ''' <summary>
    ''' xUnit makes a new instance for each test; only the first starts the program, and every
    ''' instance then clears the change counts and opens a new project so each test begins with no
    ''' regimes loaded.
    ''' </summary>
    Public Sub New()
        If Main Is Nothing Then Start()
        ProjectChanges = 0 : CompareChanges = 0
        Main.NewProject()
    End Sub

    Private Shared Sub Start()
        ' The default instance that My.Forms keeps, so handlers that refer to frmDravolor see this
        ' same window.
        Main = Global.Dravolor.My.MyProject.Forms.frmDravolor
        ' As frmDravolor_Load, which draws the Costs sheet on the panel through gPanel.
        gPanel = Graphics.FromHwnd(Main.pnlForm.Handle)
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries, one folder at a time, to the first folder holding
        ' bin/Dravolor/Activities.ez.
        Do Until File.Exists(Path.Combine(dir, "bin", "Dravolor", "Activities.ez"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' Ends in a separator because the program appends file and folder names straight onto
        ' pathProg.
        pathProg = Path.Combine(dir, "bin", "Dravolor") & "\"
        ' Fresh user and drop folders on each run, so files written by one run are never read by
        ' the next.
        pathUser = NewFolder()
        pathTemp = NewFolder()
        ' Copying the shipped samples gives the user folder what a first run of the program would
        ' leave there.
        For Each f As String In Directory.GetFiles(Path.Combine(dir, "bin", "Dravolor", "samples"))
            File.Copy(f, pathUser & Path.GetFileName(f))
        Next
        File.WriteAllText(pathUser & "Second.rgm", Second)
        ' The status line that LoadZIP's messages go to, as the program has it before it loads.
        lblStat = Main.lblStatus
        LoadZIP(sDefaultActivitesFile, pathProg)
        ActivityTemplatePath = pathProg & "Activities\"
        LoadShipped(Main.lblStatus, pathProg & "Style.txt", ActivityTemplatePath)
        ' Leaves the list of archive files empty.
        ReDim cFilesZIP(-1)
        setupColHeaders3(Nothing)
        Main.PopulateControls()
        DrawActivities()
    End Sub

    ''' <summary>
    ''' The trailing "/" lets callers build paths by appending a file name, as in pathUser &amp;
    ''' "Second.rgm".
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim d As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName) & "/"
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Loads a regime and its economics from the user folder and returns what LoadRgmEco returns;
    ''' fix starts at 0 and its value after the call is not used.
    ''' </summary>
    Private Shared Function Import(ByVal name As String) As Integer
        Dim fix As Integer = 0
        Return LoadRgmEco(pathUser, name, fix)
    End Function

    Private Shared Function Activity(ByVal name As String) As Integer
        ' Array.FindIndex gives -1 when no template has that name.
        Return Array.FindIndex(cActTemp, Function(a) a.Name = name)
    End Function

    Private Shared Function Cost(ByVal a As Integer) As Double
        ' Reads the current economics' result for the activity's current method; cMethods is
        ' indexed from 0 while curMethodSection counts from 1, because section 0 is the header
        ' (Edit uses 0 for header inputs).
        Return cECO(curEcoID).cCalcResults(cActTemp(a).cMethods(cActTemp(a).curMethodSection - 1).GlobalCalcID).dValue
    End Function

    ''' <summary>
    ''' A click on an input of the Costs sheet (as pnlForm_MouseClick passes it to ClickForm and
    ''' StartEdit), then the value typed or chosen, then Enter.
    ''' </summary>
    Private Shared Sub Edit(ByVal a As Integer, ByVal header As Boolean, ByVal input As String, ByVal value As String)
        curActivityID = a
        curFormID = If(header, cActTemp(a).FormHeaderID, cActTemp(a).FormID)
        curSectionID = If(header, 0, cActTemp(a).curMethodSection)
        ' The input's drawn region is scaled by formScale; dividing by it and adding 2 and 4 puts
        ' the click just inside the input's top-left corner in form units.
        Dim r As RectangleF = cForm(curFormID).cSect(curSectionID).cDrawInp(GetInputID(curFormID, curSectionID, input)).Region
        ClickForm(cRGM(curRgmID), curFormID, curSectionID, CInt(r.X / formScale) + 2, CInt(r.Y / formScale) + 4, MouseButtons.Left, Main.pnlForm)
        StartEdit(True, Main.txtEdit, Main.lstEdit, Main.pnlForm)
        ' Method inputs are edited through the list, so value is then the index of the method to
        ' pick; other inputs take the text.
        If edtInputDetails IsNot Nothing AndAlso edtInputDetails.InputType = eInputType.Method Then
            Main.lstEdit.SelectedIndex = CInt(value)
        Else
            Main.txtEdit.Text = value
        End If
        ' Passing False here commits the entry, as Enter does.
        FinishEdit(False, Main.txtEdit, Main.lstEdit, Main.pnlForm)
    End Sub

    <Fact>
    Public Sub SampleAndSecondRegimeAreImportedAndListed()
        Import("Sample.rgm")
        Import("Second.rgm")
        Main.UpdateDropDown()

        Assert.Equal({"Sample.rgm", "Second.rgm"}, Main.cmbRegime.Items.Cast(Of Object).Select(Function(i) i.ToString))
        ' The sample regime has 10 rows of economic data.
        Assert.Equal(10, cRGM(0).cEconDataPreOAF.Length)
        Assert.Equal({"Logs", "Lumber"}, cRGM(0).cProductGroups.Select(Function(g) g.Name))
        Assert.Equal(4, cRGM(0).AppInfo.Col.Length)
        ' Second.rgm gives only the district DKA; the region code RTO is filled in on import.
        Assert.Equal("RTO", cRGM(1).cLocation.RegCode)
        ' Every imported regime gets one economics entry at the same index.
        Assert.Equal(cRGM.Length, cECO.Length)
    End Sub

    <Fact>
    Public Sub RegimeDroppedWhileRunningIsLoaded()
        ' A growth model drops a regime with its economics (harvest at row 6 chosen by hand).
        File.WriteAllText(pathTemp & "Dropped.rgm", File.ReadAllText(pathUser & "Sample.rgm").Replace("*EOF", "*Regime" & vbCrLf & "HarvestMode=4" & vbCrLf & "HarvestRow=6" & vbCrLf & "*EOF"))
        ' Raises the drop-folder watcher's handler directly with the event a FileSystemWatcher
        ' would pass for a new file.
        CallPrivate(Main, "watchTemp_Created", Main.watchTemp, New FileSystemEventArgs(WatcherChangeTypes.Created, pathTemp, "Dropped.rgm"))

        Assert.Equal("Dropped.rgm", Main.cmbRegime.SelectedItem.ToString)
        ' The constructor's NewProject left no regimes, so the dropped one is regime 0.
        Assert.Equal(0, curRgmID)
        ' HarvestRow=6 picks the sample's seventh row, whose year since disturbance is 70.
        Assert.Equal(70.0, cECO(0).HarvAge)
    End Sub

    <Fact>
    Public Sub ActivityCostFollowsOnOffYearMethodAndInput()
        Import("Sample.rgm")
        curRgmID = 0 : curEcoID = 0 : curDisID = 0
        Dim site As Integer = Activity("SITEPREP")
        Dim logging As Integer = Activity("LOGGING")
        ' The custom-columns level is needed for the method section's inputs, such as GROUND, to
        ' be drawn and so clickable.
        cActTemp(logging).ExpandLevel = eExpandLevel.LevelCustomColumns
        Main.DrawCosts(cECO(0), cRGM(0), cDIS(0))
        ' YIndex stores activity a as a+1 or -(a+1); the offset of 1 keeps activity 0 apart from
        ' its negative.
        Assert.Contains(-(site + 1), YIndex)
        Assert.Contains(logging + 1, YIndex)

        ' No value is typed; the click on the switch is the edit, after which the activity is on
        ' and costs 450.
        Edit(site, True, "{ACTIVITY}_ON", Nothing)
        Assert.Equal(1, cActTemp(site).curActivityOn)
        Assert.Equal(450.0, Cost(site))
        Edit(site, True, "{ACTIVITY}_YEAR", "5")
        Assert.Equal(5.0, cActTemp(site).curYear)

        Assert.Equal(40.0, Cost(logging))
        ' Method index 0 replaces the default method's 40 with its own rate of 25.
        Edit(logging, True, "{ACTIVITY}_METHOD", "0")
        Assert.Equal(25.0, Cost(logging))
        Edit(logging, False, "{ACTIVITY}_GROUND", "30.5")
        Assert.Equal(30.5, Cost(logging))
        ' Text that is not a number sets the cost to 0.
        Edit(logging, False, "{ACTIVITY}_GROUND", "abc")
        Assert.Equal(0.0, Cost(logging))
    End Sub

    <Fact>
    Public Sub CostsSheetRightClickMenuUndoesAnEntryAndGivesTheDefaultValue()
        Import("Sample.rgm")
        curRgmID = 0 : curEcoID = 0 : curDisID = 0
        Dim logging As Integer = Activity("LOGGING")
        cActTemp(logging).ExpandLevel = eExpandLevel.LevelCustomColumns
        Main.DrawCosts(cECO(0), cRGM(0), cDIS(0))
        Edit(logging, True, "{ACTIVITY}_METHOD", "0")
        Edit(logging, False, "{ACTIVITY}_GROUND", "30.5")
        ' Two entries, 30.5 then 31, so the undo item offers the earlier value.
        Edit(logging, False, "{ACTIVITY}_GROUND", "31")
        ' A right click on that input, then a click on the item of the menu shown. The program keeps no
        ' hold of the menu; Mono's ToolStripManager lists every tool strip.
        Dim formID As Integer = cActTemp(logging).FormID, sectID As Integer = cActTemp(logging).curMethodSection
        Dim r As RectangleF = cForm(formID).cSect(sectID).cDrawInp(GetInputID(formID, sectID, "{ACTIVITY}_GROUND")).Region
        ' The panel's coordinates are form coordinates plus the activity's offset on the sheet,
        ' less the scroll positions; this is the point pnlForm_MouseClick expects.
        Dim at As New MouseEventArgs(MouseButtons.Right, 1, CInt(r.X / formScale) + 2 + cActTemp(logging).curOffsetForm.X - HorzScrollPos,
                                     CInt(r.Y / formScale) + 4 + cActTemp(logging).curOffsetForm.Y - VertScrollPos, 0)
        ' Each entry is a weak reference, and Target is Nothing once its strip has been collected,
        ' hence the TryCast and the Nothing check below.
        Dim strips As List(Of WeakReference) = GetType(ToolStripManager).GetField("toolstrips", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim choose = Sub(text As String)
                         CallPrivate(Main, "pnlForm_MouseClick", Main.pnlForm, at)
                         ' The last visible context menu in the list is taken as the one this
                         ' click has just shown.
                         Dim menu As ContextMenuStrip = strips.Select(Function(w) TryCast(w.Target, ContextMenuStrip)).Last(Function(m) m IsNot Nothing AndAlso m.Visible)
                         menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = text).PerformClick()
                     End Sub
        choose("Undo (30.5)")
        Assert.Equal(30.5, Cost(logging))
        ' The method's own rate.
        choose("Default value")
        ' The default value is 25, the rate that method 0 gave in the test above.
        Assert.Equal(25.0, Cost(logging))
    End Sub

    <Fact>
    Public Sub DiscountSetIsCreatedEditedSavedLoadedAndRemoved()
        Dim created As New clsDiscountAssumptions With {.DiscountRate = 0.05}
        ' putDiscountAssumptions returns the set's index, which is made current here.
        curDisID = putDiscountAssumptions(created)
        Dim dlg As New frmDiscountAssumptions
        dlg.ShowDiscountAssumptions(created)
        dlg.txtDiscountRate.Text = "6"
        CallPrivate(dlg, "txtDiscountRate_Leave", dlg, EventArgs.Empty)
        ' The rate is typed in percent: "6" is kept as 0.06.
        Assert.Equal(0.06, created.DiscountRate)
        ' A duration in part-years is taken in whole years.
        dlg.txtRealIncDuration.Text = "2.5"
        CallPrivate(dlg, "txtRealIncDuration_Leave", dlg, EventArgs.Empty)
        Assert.Equal(2, created.RealIncDuration)

        Dim sb As New Text.StringBuilder
        ' The set is written out as text and read back one line at a time, as a .dis file is.
        AddDiscountAssumptions(sb, created)
        File.WriteAllText(pathUser & "Six.dis", sb.ToString)
        Dim loaded As New clsDiscountAssumptions
        For Each ln As String In File.ReadAllLines(pathUser & "Six.dis")
            LoadDiscountAssumptions(loaded, ln)
        Next
        ' = here is the class's own operator, since VB allows = on a class type only when the
        ' class defines one.
        Assert.True(loaded = created)
        ' Putting a set equal to created returns index 2.
        Assert.Equal(2, putDiscountAssumptions(loaded))

        Main.RefreshDiscountAssumptionsList()
        ' Removes the current set (curDisID); after that two sets remain, both in cDIS and in the
        ' list.
        CallPrivate(Main, "tsmDiscountAssumptionsRemove_Click", Nothing, EventArgs.Empty)
        Assert.Equal(2, cDIS.Length)
        Assert.Equal(2, Main.cmbDiscountAssumptions.Items.Count)
    End Sub

    <Fact>
    Public Sub LocationChoicesAreKept()
        Import("Second.rgm")
        curRgmID = 0 : curEcoID = 0
        ' Item 0 of the district list shows the regime's own district.
        Main.cmbDistrict.SelectedIndex = 0
        Main.cmbBEC.SelectedIndex = Main.cmbBEC.Items.Cast(Of clsListItem).ToList.FindIndex(Function(i) i.Key = "CDF")
        Assert.Equal("CDF", GetValueInfo(cECO(0), cRGM(0), "{INFO_BEC}"))

        ' The key joins district and region codes; choosing "DNI-RWC" stores DistCode DNI and
        ' RegCode RWC.
        Main.cmbDistrict.SelectedIndex = Main.cmbDistrict.Items.Cast(Of clsListItem).ToList.FindIndex(Function(i) i.Key = "DNI-RWC")
        Main.txtSlope.Text = "40"
        ' The slope is stored only when its Leave handler runs.
        CallPrivate(Main, "txtSlope_Leave", Nothing, EventArgs.Empty)
        Assert.Equal("DNI", cECO(0).cLocation.DistCode)
        Assert.Equal("RWC", GetValueInfo(cECO(0), cRGM(0), "{INFO_REGCODE}"))
        Assert.Equal("40", GetValueInfo(cECO(0), cRGM(0), "{INFO_SLOPE}"))
        ' The BEC chosen earlier survives the change of district.
        Assert.Equal("CDF", cECO(0).cLocation.BecCode)
    End Sub

    <Fact>
    Public Sub ProjectIsSavedAndReopenedFromRecentFiles()
        Import("Sample.rgm")
        Import("Second.rgm")
        ' The global id of ADMIN's on/off input; storing "1" turns ADMIN on for the first regime.
        Dim admin As Integer = cActTemp(Activity("ADMIN")).gidActOn
        AddUserValue(cECO(0), admin, "1", "1")
        cECO(1).cLocation.DistCode = "DNI"
        cECO(1).HarvMode = eHarvAgeMode.Manual
        cECO(1).HarvRow = 1
        curRgmID = 1
        curDisID = putDiscountAssumptions(New clsDiscountAssumptions With {.DiscountRate = 0.06})
        ProjectPath = pathUser
        ProjectFilename = "Project.dvp"
        SaveProject(False)

        Main.NewProject()
        ' Recent-file items are numbered, so the handler gets the path from text such as "1 " plus
        ' the file's path.
        CallPrivate(Main, "RecentFile", New ToolStripMenuItem("1 " & pathUser & "Project.dvp"), EventArgs.Empty)

        Assert.Equal({"Sample.rgm", "Second.rgm"}, cRGM.Select(Function(r) r.filename))
        Assert.Equal("1", GetUserValue(cECO(0), cRGM(0), admin))
        Assert.Equal("DNI", cECO(1).cLocation.DistCode)
        Assert.Equal(0.06, cDIS(2).DiscountRate)
        ' The saved discount set comes back at index 2 and is selected.
        Assert.Equal(2, Main.cmbDiscountAssumptions.SelectedIndex)
        Assert.Equal(1, curRgmID)
        ' Manual row 1 of Second.rgm is its age-80 row (row 0 is age 40).
        Assert.Equal(80.0, cECO(1).HarvAge)
    End Sub

    <Fact>
    Public Sub RegimeIsExportedWithItsEconomicsAndRemoved()
        Import("Sample.rgm")
        Dim eco As clsEconomics = cECO(0)
        AddUserValue(eco, cActTemp(Activity("ADMIN")).gidActOn, "1", "1")
        eco.HarvMode = eHarvAgeMode.Manual
        eco.HarvRow = 6
        ' Path and file name are changed so SaveRegEcoFile writes Exported.rgm into the user
        ' folder.
        cRGM(0).path = pathUser : cRGM(0).filename = "Exported.rgm"
        cRGM(0).GYModelPath = pathUser & "tipsy.exe" : cRGM(0).GYModelName = "tipsy"
        cRGM(0).Header = "Fd+Hw, 28 m³/ha"
        eco.Header.Path = pathUser : eco.Header.Name = "Exported.rgm"
        SaveRegEcoFile(eco, cRGM(0), False)

        ' The exported file loads as a second regime, index 1, with its user value, harvest row
        ' and model kept.
        Import("Exported.rgm")
        Assert.Equal("1", GetUserValue(cECO(1), cRGM(1), cActTemp(Activity("ADMIN")).gidActOn))
        Assert.Equal(6, cECO(1).HarvRow)
        Assert.Equal("tipsy", cRGM(1).GYModelName)
        Assert.Contains("Fd+Hw, 28 m³/ha", cRGM(1).Header)

        Main.UpdateDropDown()
        curRgmID = 0
        ' Removes regime 0, leaving only the exported one.
        CallPrivate(Main, "mnuRemoveRegime_Click", Nothing, EventArgs.Empty)
        Assert.Single(cRGM)
        Assert.Equal(1, Main.cmbRegime.Items.Count)
    End Sub

    <Fact>
    Public Sub HarvestAgeModesPickTheirRows()
        Import("Sample.rgm")
        Main.UpdateDropDown()
        Main.cmbRegime.SelectedIndex = 0
        ' At 4% the sample's NPV peaks at 50 years and its SV at 60; its MAI culminates at 70.
        Main.cmbDiscountAssumptions.SelectedIndex = 1
        ' Each row pairs the harvest-age text, the mode it sets and the row chosen: rows 4 to 7
        ' hold ages 50, 60, 70 and 80.
        Dim picks(,) As Object = {{"Culmination of MAI", eHarvAgeMode.MAI, 6}, {"Maximum NPV", eHarvAgeMode.NPV, 4},
                                  {"Maximum SV", eHarvAgeMode.SV, 5}, {"80.0", eHarvAgeMode.Manual, 7}}
        For i As Integer = 0 To picks.GetUpperBound(0)
            Main.cmbHarvAge.SelectedIndex = Main.cmbHarvAge.FindStringExact(picks(i, 0))
            Assert.Equal(picks(i, 1), cECO(0).HarvMode)
            Assert.Equal(picks(i, 2), cECO(0).HarvRow)
            ' The harvest age is always the chosen row's years since disturbance.
            Assert.Equal(cRGM(0).cEconDataPreOAF(picks(i, 2)).YearSinceDisturbance, cECO(0).HarvAge)
        Next
        ' A commercial thinning at 40 gives rows before, after and removed; the removal row is not listed, and
        ' the 80-year item stays the 80-year row when the regime is shown again.
        File.WriteAllText(pathUser & "Thinned.rgm", Thinned)
        Import("Thinned.rgm")
        ' The list is cleared first so UpdateDropDown builds it again with both regimes.
        Main.cmbRegime.Items.Clear()
        Main.UpdateDropDown()
        Main.cmbRegime.SelectedIndex = 1
        Main.cmbHarvAge.SelectedIndex = Main.cmbHarvAge.FindStringExact("80.0")
        Assert.Equal(80, cECO(1).HarvAge)
        ' Showing another regime and coming back makes the program fill the harvest list again for
        ' the thinned one.
        Main.cmbRegime.SelectedIndex = 0
        Main.cmbRegime.SelectedIndex = 1
        Assert.Equal("80.0", Main.cmbHarvAge.Text)
    End Sub

End Class
