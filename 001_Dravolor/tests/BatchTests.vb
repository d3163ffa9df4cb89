''' <summary>
''' The batch run (frmBatch Start Batch) over two regimes, two discount sets and two harvest
''' ages, after the program's start-up steps (those of EconomicsTests, with its stand regime).
''' </summary>
<Collection("Program state")>
Public Class BatchTests

    Private ReadOnly f As New frmBatch
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "dravolor-batch") & Path.DirectorySeparatorChar

    Public Sub New()
        Dim start As New EconomicsTests()
        f.Show()
        For Each chk As CheckBox In {f.chkReportLong, f.chkReportShort, f.chkProdCols, f.chkActCols, f.chkFormatComma}
            chk.Checked = True
        Next
        f.txtRunID.Text = "Report"
        f.LoadBatchRgm(Path.Combine(Path.GetTempPath(), "dravolor-economics") & Path.DirectorySeparatorChar, "stand.rgm", 0)
        f.LoadBatchRgm(SourceRoot & "data" & Path.DirectorySeparatorChar & "samples" & Path.DirectorySeparatorChar, "Sample.rgm", 0)
        CallPrivate(f, "RefreshCheckboxes")
        f.lstSettings.SetItemChecked(0, True)
        f.lstSettings.SetItemChecked(1, True)
        For Each key As String In {"NPV", (60).ToString("0.00")}
            f.chkAge.SetItemChecked(f.chkAge.Items.Cast(Of clsListItem).ToList.FindIndex(Function(i) i.Key = key), True)
        Next
        f.chkProduct.SetItemChecked(f.chkProduct.Items.Cast(Of clsListItem).ToList.FindIndex(Function(i) i.Key = "Lumber"), True)
        f.chkProdFirst.Checked = True
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        f.txtPath.Text = dir
    End Sub

    <Fact>
    Public Sub BatchWritesEachRunAndTheSummaryWithTheResultsPageValues()
        For Each type As String In {"txt", "csv", "pdf"}
            f.cmbReportType.SelectedItem = type
            f.cmdBatch.PerformClick()
        Next
        ' Each regime by each discount set and harvest age, the sample regime with its Lumber group
        ' too: 12 long reports and the summary.
        Assert.Equal(13 * 3, Directory.GetFiles(dir).Length)
        Assert.StartsWith("%PDF", File.ReadAllText(dir & "Report_Summary.pdf"))
        Assert.StartsWith("001,stand.rgm,{defaults},", File.ReadAllLines(dir & "Report_Summary.csv")(2))
        Assert.Contains("Products:" & vbTab & "Lumber", File.ReadAllText(dir & "Report_012.txt"))
        ' Each summary line holds the Results page row of its choices (OAFs overridden to 1.00).
        Dim id As Integer = LoadRgmEco(SourceRoot & "data" & Path.DirectorySeparatorChar & "samples" & Path.DirectorySeparatorChar, "Sample.rgm", 0)
        cECO(id).cLocation.OAF1 = 1 : cECO(id).cLocation.OAF2 = 1
        Dim lines() As String = File.ReadAllLines(dir & "Report_Summary.txt").Where(Function(l) l Like "0##" & vbTab & "*").ToArray
        Assert.Equal(12, lines.Length)
        For Each line As String In lines
            Dim c() As String = line.Split(vbTab)
            id = Array.FindIndex(cRGM, Function(r) r.filename = c(1))
            cECO(id).curProductID = Array.FindIndex(cRGM(id).cProductGroups, Function(g) g.Name = c(4))
            CalcResults(cECO(id), cRGM(id), cDIS.First(Function(d) d.ToString = c(3)), True)
            Assert.Contains(vbTab & ReportToText(False).Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith(c(6) & vbTab)) & vbTab, line)
        Next
    End Sub

    <Fact>
    Public Sub PrintPreviewShortReportShowsTheBatchSummary()
        f.cmbReportType.SelectedItem = "txt"
        f.cmdBatch.PerformClick()
        ' The run is renamed before its preview.
        f.txtRunID.Text = "Preview"
        Dim doc As Printing.PrintDocument = Nothing
        WhenOpen(Of PrintPreviewDialog)(Sub(d)
                                            doc = d.Document
                                            ' Without a printer the preview, once drawn, says "No printers are installed." in a box of its own.
                                            For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x IsNot d).ToArray
                                                box.Close()
                                            Next
                                            d.Close()
                                        End Sub)
        f.cmdPreview.PerformClick()
        Assert.Same(Global.Dravolor.My.MyProject.Forms.frmDravolor.prnTable, doc)
        Assert.Equal("Batch", doc.DocumentName)
        Assert.Equal(File.ReadAllText(dir & "Report_Summary.txt").Replace("Report - Batch", "Preview - Batch"), ReportToText(False))
    End Sub

    <Fact>
    Public Sub FolderThatDoesNotExistWritesNothing()
        f.txtPath.Text = dir & "missing"
        f.cmdBatch.PerformClick()
        Assert.Empty(Directory.GetFiles(dir))
        Assert.StartsWith("Report Path not found", f.lblStatus.Text)
    End Sub

End Class
