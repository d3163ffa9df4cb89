''' <summary>
''' The built-in help (help.ez as the build ships it in bin/Dravolor) and Return to TIPSY
''' (the stand-in bin/TIPSY/wintipsy.exe).
''' </summary>
<Collection("Program state")>
Public Class HelpTests

    ''' <summary>
    ''' Five directories up from the test's base directory is taken to be the build's bin folder;
    ''' the trailing separator lets the next lines append folder names directly.
    ''' </summary>
    Private Shared ReadOnly bin As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "bin")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Shared, so the window and the help it opened are made once and kept by every later test of
    ''' the class.
    ''' </summary>
    Private Shared main As frmDravolor

    Public Sub New()
        ' A new instance is made for each test, so this guard limits the start-up steps to the
        ' first test. The paths are set before the window is made and ShowHelp is called, so both
        ' see them.
        If main IsNot Nothing Then Return
        LoadShipped(New ToolStripLabel)
        pathProg = bin & "Dravolor" & Path.DirectorySeparatorChar
        pathRoot = bin
        HelpPath = pathProg & "Help\"
        main = New frmDravolor
        main.ShowHelp()
    End Sub

    ''' <summary>
    ''' Takes what follows the first ": " in the help window's caption, for example "Planting" from
    ''' a caption of the form "&lt;name&gt;: Planting".
    ''' </summary>
    Private Shared Function Page() As String
        Return fHelp.Text.Substring(fHelp.Text.IndexOf(": ") + 2)
    End Function

    Private Shared Sub Show(ByVal title As String)
        ' Selecting a contents node is enough to open its page; First throws if no help entry has
        ' the title.
        fHelp.tvwContents.SelectedNode = cHelp.First(Function(h) h.Title = title).nod
    End Sub

    <Fact>
    Public Sub HelpOpensWithItsContentsTheBookAndTheGeneratedPages()
        Dim book As TreeNode = fHelp.tvwContents.Nodes(0)
        Assert.Equal("Activity Costs & Product Prices", book.Text)
        Dim pages As String() = book.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray
        Assert.Contains("Using the Costs sheet", pages)
        Assert.Contains("Planting", pages)
        Assert.Contains("Products - Species", pages)
        Assert.Contains("Products - Logs", pages)
    End Sub

    <Fact>
    Public Sub IndexListsThePagesAndOpensOne()
        ' Selecting an index item opens the page with no click.
        fHelp.lstIndex.SelectedItem = fHelp.lstIndex.Items.Cast(Of clsHelp).First(Function(h) h.Title = "Road development")
        Assert.Equal("Road development", Page)
    End Sub

    <Fact>
    Public Sub SearchFindsAWordOnAPageAndShowsIt()
        fHelp.tbsView.SelectedTab = fHelp.tabSearch
        fHelp.txtSearch.Text = "seedling"
        fHelp.cmdSearch.PerformClick()
        ' The word has to be found on exactly one page, and that page is then shown.
        Assert.Equal({"Planting"}, fHelp.lstSearch.Items.Cast(Of clsHelp).Select(Function(h) h.Title).ToArray)
        Assert.Equal("Planting", Page)
    End Sub

    <Fact>
    Public Sub BackAndNextWalkTheHistory()
        ' The two visits make a history of two pages; Prev steps back one and Next steps forward
        ' one.
        Show("Logging")
        Show("Sawmilling")
        fHelp.tsbPrev.PerformClick()
        Assert.Equal("Logging", Page)
        fHelp.tsbNext.PerformClick()
        Assert.Equal("Sawmilling", Page)
    End Sub

    <Fact>
    Public Sub LinkOnAPageOpensTheLinkedHelpPage()
        Show("Activity Costs & Product Prices")
        Dim sect As clsSection = cForm(cHelp(0).FormID).cSect(0)
        ' The DrawTextID check comes first because a hot spot with -1 has no text to index.
        Dim spot As Rectangle = sect.cHotSpots.First(Function(s) s.DrawTextID <> -1 AndAlso sect.cDrawText(s.DrawTextID).Text = "Planting").Rect
        ' The point lies 2 pixels inside the link. MouseMove runs before MouseClick, as a real
        ' pointer would reach it first.
        Dim at As New MouseEventArgs(MouseButtons.None, 0, spot.X + 2, spot.Y + 2, 0)
        For Each handler As String In {"picHelp_MouseMove", "picHelp_MouseClick"}
            CallPrivate(fHelp, handler, fHelp.picHelp, at)
        Next
        Assert.Equal("Planting", Page)
    End Sub

    <Fact>
    Public Sub WhatFollowsATableOnAPageStartsBelowItsLastRow()
        Dim page As String = Path.Combine(Path.GetTempPath, "dravolor-table.txt")
        File.WriteAllText(page, "[PAGE,8500,11000,500,500,Control]" & vbCrLf & "[STYLE,Text,Text,Left][INSERT,TABLE,BEC]After[NL,220]", Text.Encoding.UTF8)
        Dim id As Integer = LoadForm(page, eFileType.HelpForm, False)
        Dim sect As clsSection = cForm(id).cSect(0)
        Dim bec As clsTable = GetTable(-1, GetTableID(-1, "BEC"))
        ' The expected bottom of the table is the insert's top plus the header row plus one row
        ' height for each entry along the data's second dimension.
        Dim lastRowBottom As Single = sect.cDrawInsert(0).Region.Y + bec.HeaderRowHeight + bec.Data.GetLength(1) * bec.RowHeight
        Assert.True(sect.cDrawText.Last.Region.Y >= lastRowBottom)
    End Sub

    <Fact>
    Public Sub CopyPutsThePageTextOnTheClipboard()
        Show("Activity Costs & Product Prices")
        fHelp.tsbCopy.PerformClick()
        Assert.Contains("The Costs sheet lists the activities", Clipboard.GetText)
    End Sub

    <Fact>
    Public Sub CopyAsImagePutsThePageOnTheClipboard()
        Show("Planting")
        fHelp.tsmCopyAsImage.PerformClick()
        Assert.True(Clipboard.ContainsImage)
    End Sub

    <Fact>
    Public Sub SelectAllShowsTheWholePageSelected()
        Show("Activity Costs & Product Prices")
        fHelp.tsmSelectAll.PerformClick()
        Assert.NotNull(fHelp.picHelp.Image)
        ' The selection is drawn on an image other than the section's own bitmap, so the page
        ' bitmap stays unmarked.
        Assert.NotSame(cForm(cHelp(0).FormID).cSect(0).bForm, fHelp.picHelp.Image)
    End Sub

    <Fact>
    Public Sub PrintOfAPageDrawsIt()
        Show("Activity Costs & Product Prices")
        ' The page goes to a bitmap through the print handler, as Mono's printing needs an installed printer.
        fHelp.prnForm.PrintController = New Printing.PreviewPrintController
        Dim pg As New Bitmap(850, 1100)
        Using g As Graphics = Graphics.FromImage(pg)
            g.Clear(Color.White)
            ' The margins are 50 pixels inside an 850 by 1100 page.
            Dim ev As New Printing.PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), New Printing.PageSettings)
            CallPrivate(fHelp, "prnForm_PrintPage", fHelp.prnForm, ev)
        End Using
        Dim dark As Integer = 0
        ' Every second pixel of the left half and the top fifth is sampled, 213 by 111 points.
        ' More than 20 dark points shows that text was drawn.
        For x As Integer = 0 To pg.Width \ 2 Step 2
            For y As Integer = 0 To pg.Height \ 5 Step 2
                If pg.GetPixel(x, y).GetBrightness < 0.5 Then dark += 1
            Next
        Next
        Assert.True(dark > 20)
    End Sub

    <Fact>
    Public Sub ActivityHelpButtonOpensThatActivitysPage()
        ' The activity's position in cActTemp picks the page; FindIndex gives -1 if no activity is
        ' named Brushing.
        main.ShowHelp(Array.FindIndex(cActTemp, Function(a) a.Text = "Brushing"))
        Assert.Equal("Brushing", Page)
    End Sub

    <Fact>
    Public Sub HelpMenuItemOpensThePageOfTheTabShown()
        Show("Planting")
        ' Planting is shown first, so the Costs page that follows can only come from the tab and
        ' not from the page last open.
        main.tabsMain.SelectedIndex = ePage.Costs
        main.tsbHelpInternal.PerformClick()
        Assert.Equal("Using the Costs sheet", Page)
    End Sub

    <Fact>
    Public Sub ReturnToTipsyStartsTheGrowthModelOnceAndThenOnlyActivatesIt()
        ' Processes are found by reading their command lines from /proc, which exists on Linux.
        Dim running = Function() Diagnostics.Process.GetProcesses.Where(Function(p) File.Exists("/proc/" & p.Id & "/cmdline") AndAlso
                                                          File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("TIPSY" & Path.DirectorySeparatorChar & "wintipsy.exe")).ToArray
        Assert.Empty(running())
        curRgmID = -1
        main.tsbParentApp.PerformClick()
        ' The pauses give the first start time to appear before the second click looks for it, and
        ' give any second start time to appear before the count is taken.
        Threading.Thread.Sleep(3000)
        main.tsbParentApp.PerformClick()
        Threading.Thread.Sleep(2000)
        Dim started As Diagnostics.Process() = running()
        ' Every process found is killed before the assertion, so a wrong count leaves nothing
        ' running for later tests.
        For Each p As Diagnostics.Process In started
            p.Kill()
        Next
        Assert.Single(started)
    End Sub

End Class
