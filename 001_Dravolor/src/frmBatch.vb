' Runs batch calculations: regime files and, optionally, economics files are loaded into lists,
' and each checked combination of discount assumptions, product groups and harvest ages is
' calculated and reported. The loaders add to batchECO and lstRegime, RefreshCheckboxes rebuilds
' the product and age check lists from the loaded regimes, and UpdateStatus multiplies the counts
' to show the run total and enable Start Batch. cmdBatch_Click loops regimes, economics,
' assumptions, groups and ages, builds one row per run in rowBatch and rows, then copies them into
' colBatch and datBatch for BatchSummary and the report files. Report settings are read from the
' current user registry key on load and written back on closing, and closing only hides the form,
' so the loaded lists survive until it is shown again.
Option Compare Text
Option Explicit On

Imports System.ComponentModel

Public Class frmBatch
    ''' <summary>
    ''' The "{defaults}" economics built in frmBatch_Load. cmdBatch_Click uses it as the only
    ''' economics when optECOoff is checked, and it is passed to SetEcoFromRgm and UpdateOAFs when
    ''' regimes are loaded or listed. It is Nothing until the form has loaded.
    ''' </summary>
    Dim EmptyECO As clsEconomics = Nothing
    ''' <summary>
    ''' Economics loaded in batch mode. The keys of lstECO items are indexes into this array, so
    ''' ShowECO must rebuild lstECO after every change.
    ''' </summary>
    Dim batchECO() As clsEconomics = {}
    Dim xbatchRGM() As clsRegime = {}
    Dim batchSET() As clsDiscountAssumptions = {}
    ''' <summary>
    ''' Summary values indexed (column, run), filled at the end of cmdBatch_Click. The first six
    ''' columns hold 0 because their text sits in rowBatch.
    ''' </summary>
    Dim datBatch(,) As Double = {}
    ''' <summary>
    ''' Column definitions of the last batch, in the same order as the first dimension of datBatch.
    ''' </summary>
    Dim colBatch() As clsCol = {}
    ''' <summary>
    ''' Text of the six leading summary columns, indexed (column, run): run number, regime file,
    ''' economics name, assumptions, product group and harvest age.
    ''' </summary>
    Dim rowBatch(,) As String = {}

#Region "Load Files"
    ''' <summary>
    ''' A file that cannot be read shows the error and returns -1 before anything is added to
    ''' batchECO. Otherwise a new entry is appended, named and filled by LoadECO, and its batchECO
    ''' index is returned.
    ''' </summary>
    Friend Function LoadBatchEco(path As String, Filename As String) As Integer
        '
        'Create a fake ECO file and load values
        '
        Try
            Dim aLine() As String = IO.File.ReadAllLines(path & Filename, System.Text.Encoding.UTF8)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadBatchEco()")
            Return -1
        End Try
        Dim eco As clsEconomics = Nothing
        ' CreateBatchEco returns the new object through eco, so its Name and Path are set on the
        ' same object before LoadECO is called on it.
        Dim indx As Integer = CreateBatchEco(eco)
        eco.Header.Name = Filename
        eco.Header.Path = path
        LoadECO(eco)
        Return indx
    End Function

    ''' <summary>
    ''' Grows batchECO by one and returns the new index. From the empty array the upper bound goes
    ''' from -1 to 0, so the first entry gets index 0. SetupECO runs before the caller sets any
    ''' header values.
    ''' </summary>
    Friend Function CreateBatchEco(ByRef eco As clsEconomics) As Integer
        '
        'Create a new Economics object in the Batch Mode list
        '
        ReDim Preserve batchECO(batchECO.GetUpperBound(0) + 1)
        batchECO(batchECO.GetUpperBound(0)) = New clsEconomics
        eco = batchECO(batchECO.GetUpperBound(0))
        SetupECO(eco)
        Return batchECO.GetUpperBound(0)
    End Function

    ''' <summary>
    ''' Only builds and sets up the regime; the caller adds it to lstRegime.
    ''' </summary>
    Friend Sub CreateBatchRgm(ByRef rgm As clsRegime)
        '
        'Create a new Regime object for the Batch Mode list
        '
        rgm = New clsRegime
        SetupRGM(rgm)
    End Sub

    ''' <summary>
    ''' The path must end in a separator because it is joined to Filename with no separator.
    ''' iFixRegimeCTrow is passed on to LoadRegimeFile and shared by every file loaded in one Add
    ''' click.
    ''' </summary>
    Friend Sub LoadBatchRgm(path As String, Filename As String, ByRef iFixRegimeCTrow As Integer)
        '
        'Load a regime file into the Batch Mode list
        '
        Dim aLine() As String = {}

        '
        'Read file
        '
        Try
            aLine = IO.File.ReadAllLines(path & Filename, System.Text.Encoding.UTF8)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadBatchRgm()")
            Exit Sub
        End Try

        Dim rgm As clsRegime = Nothing
        CreateBatchRgm(rgm)
        rgm.filename = Filename
        rgm.path = path

        ' -1 means "not found yet"; LoadRegimeFile gets both variables, and iTCL still being -1
        ' afterwards chooses where the TCL data comes from.
        Dim iLine As Integer = -1, iTCL As Integer = -1

        LoadRegimeFile(0, rgm, aLine, iLine, iTCL, iFixRegimeCTrow)

        '
        'Process TCL Lines
        '
        If iTCL <> -1 Then
            LoadTCL(rgm.AppInfo, aLine, iTCL)
        Else
            LoadTCL(rgm.path, rgm.AppInfo.AppType, rgm.AppInfo)
        End If
        ' The regime's default activity methods and on/off states, as LoadRgmEco sets them.
        SetEcoFromRgm(EmptyECO, rgm)

        ' The list holds the clsRegime objects themselves and is the batch's regime collection;
        ' cmdBatch_Click processes them in list order.
        lstRegime.Items.Add(rgm)

    End Sub

    ''' <summary>
    ''' Each chosen file is split at its last "\" or "/", keeping the separator on the folder part
    ''' because LoadBatchEco joins the two with no separator. pathUser is set to that folder and
    ''' saved for each file, and ShowECO rebuilds the list even when the dialog is cancelled.
    ''' </summary>
    Private Sub cmdLoadEco_Click(sender As Object, e As EventArgs) Handles cmdLoadEco.Click
        '
        'User clicked on Add Files button for Economics files
        '
        Dim Dialog1 As New OpenFileDialog
        '
        'load most recent user path
        '
        Dialog1.Filter = "Economics File (*" & ExtFileName(2) & ")|*" & ExtFileName(2)
        Dialog1.Multiselect = True
        Dialog1.FilterIndex = 1
        Dialog1.InitialDirectory = pathUser
        If Dialog1.ShowDialog() = DialogResult.OK Then
            Dim sArray() As String = Dialog1.FileNames
            For Each File As String In sArray
                Dim i As Integer = File.LastIndexOfAny({"\"c, "/"c})
                LoadBatchEco(File.Substring(0, i + 1), File.Substring(i + 1))
                pathUser = File.Substring(0, i + 1)
                SaveUserPath()
            Next
        End If
        Dialog1.Dispose()

        ShowECO()

    End Sub
#End Region

    ''' <summary>
    ''' SettingsPlus corrects the assumption count when called from lstSettings_ItemCheck, which
    ''' runs before CheckedItems changes. Example with economics on: 2 regimes × 3 economics × 1
    ''' assumption × 2 products × 4 ages = 48 calculations.
    ''' </summary>
    Private Sub UpdateStatus(Optional SettingsPlus As Integer = 0)
        '
        'Update status of Batch mode with the total number of regimes and economics files selected
        'The status includes the number of regimes, number of economics files, the number of additional settings selected 
        'from the frmDRAVOLOR menus, the number of product groups checked and the number of age checkboxes checked
        '
        Dim cRgm As Integer = lstRegime.Items.Count
        Dim cEco As Integer = lstECO.Items.Count
        Dim cSets As Integer = lstSettings.CheckedItems.Count + SettingsPlus
        Dim cProd As Integer = chkProduct.CheckedItems.Count
        ' The extra product is the regime's first product group, which cmdBatch_Click adds as
        ' group index 0.
        If chkProdFirst.Checked Then cProd = cProd + 1
        Dim cAge As Integer = chkAge.CheckedItems.Count
        Dim cTotal As Integer = 0

        ' With economics off, cEco becomes -1 so the economics message below is skipped, and the
        ' total leaves economics out because each regime runs once with the defaults.
        If optECOoff.Checked Then
            cEco = -1
            cTotal = cRgm * cSets * cProd * cAge
            lblRuns.Text = cRgm.ToString("0") & " Regimes X " &
                       cSets.ToString("0") & " Assumptions X " &
                       cProd.ToString("0") & " Products X " &
                       cAge.ToString("0") & " Ages = " & cTotal.ToString("#,0") & " calculations"
        Else
            cTotal = cRgm * cEco * cSets * cProd * cAge
            lblRuns.Text = cRgm.ToString("0") & " Regimes X " &
                       cEco.ToString("0") & " Economics X " &
                       cSets.ToString("0") & " Assumptions X " &
                       cProd.ToString("0") & " Products X " &
                       cAge.ToString("0") & " Ages = " & cTotal.ToString("#,0") & " calculations"

        End If

        ' The first count that is zero chooses the message, in the order regimes, economics,
        ' assumptions, products, ages.
        If cRgm = 0 Then
            lblStatus.Text = "Select Regime Files to process"
        ElseIf cEco = 0 Then
            lblStatus.Text = "Select Economics Files to overwrite Regimes, or use defaults"
        ElseIf cSets = 0 Then
            lblStatus.Text = "Select Discount Assumptions"
        ElseIf cProd = 0 Then
            lblStatus.Text = "Select Products"
        ElseIf cAge = 0 Then
            lblStatus.Text = "Select Ages"
        Else
            lblStatus.Text = "Press 'Start Batch' to create reports"
        End If

        ' Start Batch is enabled only when at least one calculation would run.
        cmdBatch.Enabled = cTotal > 0

    End Sub

    ''' <summary>
    ''' Item keys are the batchECO indexes as text ("0", "1", …), which lstECO_SelectedIndexChanged
    ''' turns back into an index.
    ''' </summary>
    Private Sub ShowECO()
        '
        'Load batchECO list
        '
        lstECO.Items.Clear()
        For e As Integer = 0 To batchECO.GetUpperBound(0)
            lstECO.Items.Add(New clsListItem(batchECO(e).Header.Name, e.ToString("0")))
        Next
        UpdateStatus(0)
    End Sub

    ''' <summary>
    ''' Saves the report options to the registry, then cancels the close and hides the form, so the
    ''' loaded regimes and economics stay for the next time it is shown.
    ''' </summary>
    Private Sub frmBatch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '
        'Batch form cannot close from Batch menu.  Only closes from Forms menu
        '
        My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("ThousandSeparator", chkFormatComma.Checked)
        My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("RunIdentifier", txtRunID.Text)
        My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("LongReport", chkReportLong.Checked)
        My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("ReportType", cmbReportType.SelectedItem.ToString())
        My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("ShortReport", chkReportShort.Checked)
        My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("ShortReportProductCols", chkProdCols.Checked)
        My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("ShortReportActivityCols", chkActCols.Checked)
        My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("BatchPath", txtPath.Text)
        Me.Hide()
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Sets bBatchMode, which frmBatch_FormClosed clears, and restores the saved options. Checking
    ''' optECOoff raises its CheckedChanged handler, which hides the economics controls.
    ''' </summary>
    Private Sub frmBatch_Load(sender As Object, e As EventArgs) Handles Me.Load
        '
        'Initialize form after load
        '
        bBatchMode = True

        RefreshSettingsList()

        ' A Boolean passed to SetValue is stored as the text "True" or "False"; under Option
        ' Compare Text the "=" test against "TRUE" ignores case, so a saved True reads back as
        ' checked.
        chkFormatComma.Checked = (My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("ThousandSeparator", "TRUE").ToString = "TRUE")
        txtRunID.Text = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("RunIdentifier", "Report").ToString
        txtPath.Text = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("BatchPath", pathUser).ToString
        chkReportLong.Checked = (My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("LongReport", "TRUE").ToString = "TRUE")
        chkReportShort.Checked = (My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("ShortReport", "TRUE").ToString = "TRUE")
        chkProdCols.Checked = (My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("ShortReportProductCols", "TRUE").ToString = "TRUE")
        chkActCols.Checked = (My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("ShortReportActivityCols", "TRUE").ToString = "TRUE")
        optECOoff.Checked = True
        ' The saved report type is selected only if the combo has an item with that exact text;
        ' otherwise the selection is left as it was.
        Dim cTXT As String = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("ReportType", "pdf").ToString
        For i As Integer = 0 To cmbReportType.Items.Count - 1
            If cmbReportType.Items(i).ToString = cTXT Then
                cmbReportType.SelectedIndex = i
                Exit For
            End If
        Next

        ' Created here, before any regime is loaded, because LoadBatchRgm and RefreshCheckboxes
        ' pass EmptyECO on.
        EmptyECO = New clsEconomics
        SetupECO(EmptyECO)
        EmptyECO.Header.Name = "{defaults}"
        ' Preview stays off until a batch has built a short report.
        cmdPreview.Enabled = False

        UpdateStatus(0)

    End Sub

    Private Sub cmdPath_Click(sender As Object, e As EventArgs) Handles cmdPath.Click
        '
        'Select the Path for all reports
        '
        diaFolder.SelectedPath = txtPath.Text
        If diaFolder.ShowDialog = DialogResult.OK Then
            txtPath.Text = diaFolder.SelectedPath
        End If
        ' CheckPath adds a trailing "\" to a folder that exists.
        CheckPath()
    End Sub

    ''' <summary>
    ''' Returns False for a folder that does not exist. For one that exists it makes txtPath end in
    ''' "\", because WriteBatchReport appends the file name directly. Changing the text raises
    ''' txtPath_TextChanged.
    ''' </summary>
    Private Function CheckPath() As Boolean
        If Not IO.Directory.Exists(txtPath.Text) Then Return False
        If Not txtPath.Text.EndsWith("\") Then txtPath.Text += "\"
        Return True
    End Function


    ''' <summary>
    ''' Rebuilds the short report from colBatch, datBatch and rowBatch of the last batch and shows
    ''' it on the main window's print document.
    ''' </summary>
    Private Sub cmdPreview_Click(sender As Object, e As EventArgs) Handles cmdPreview.Click
        '
        'Preview the selected report, currently we only have a Summary report
        '
        Dim prnPre As New PrintPreviewDialog
        prnPre.Icon = Me.Icon
        frmDravolor.prnTable.DocumentName = "Batch"
        ' prnTable is shared with frmDravolor, so landscape stays set on its default page settings
        ' after this preview.
        frmDravolor.prnTable.DefaultPageSettings.Landscape = True

        prnPre.Document = frmDravolor.prnTable
        BatchSummary()

        cWindowPP.Load(prnPre)
        prnPre.Text = "Print Preview"
        prnPre.ShowDialog()
        cWindowPP.Save(prnPre)
        prnPre.Dispose()
    End Sub

    ''' <summary>
    ''' For each regime, the location overrides apply to each economics for the length of its loop.
    ''' Each group is calculated once per assumption, each checked age then picks a row of that
    ''' result, and one summary row is added per age found. The numeric columns are collected while
    ''' the first row is built, so later rows add values in the same order.
    ''' </summary>
    Private Sub cmdBatch_Click(sender As Object, e As EventArgs) Handles cmdBatch.Click
        '
        'Calculate every checked choice for each regime and economics file as the Results page
        'does, and write a long report of each run and one short summary report into the Report Path
        '
        If Not CheckPath() Then
            lblStatus.Text = "Report Path not found: " & txtPath.Text
            Exit Sub
        End If
        ' bQuietBatchMode is cleared again at the end of a finished batch.
        bQuietBatchMode = True
        Dim ecos() As clsEconomics = batchECO
        ' With economics off, each regime runs once against the defaults; otherwise each loaded
        ' economics runs.
        If optECOoff.Checked Then ecos = {EmptyECO}
        ' One entry per product type and subtype pair in cProductTypes; this order fixes the order
        ' of the product detail columns.
        Dim prods() As clsBatchProd = {}
        For Each p As clsProductType In cProductTypes
            For Each st As clsSubTypeValue In p.SubType
                ReDim Preserve prods(prods.GetUpperBound(0) + 1)
                prods(prods.GetUpperBound(0)) = New clsBatchProd With {.cP = p, .cST = st}
            Next
        Next
        ' The six text columns; their widths and formats come from clsCol, with a wider Discount
        ' Assumptions column.
        Dim cols() As clsCol = {New clsCol("Run"), New clsCol("Regime"), New clsCol("Economics"), New clsCol("Discount Assumptions", "", "", 2000), New clsCol("Products"), New clsCol("Harvest Age")}
        ' rows holds one array of values per run, and n is the index of the last run (-1 before
        ' the first).
        Dim rows As Double()() = {}, n As Integer = -1
        ' The second dimension starts empty because ReDim Preserve can only grow the last
        ' dimension.
        ReDim rowBatch(5, -1)
        prgPercent.Maximum = lstRegime.Items.Count
        For r As Integer = 0 To lstRegime.Items.Count - 1
            Dim rgm As clsRegime = lstRegime.Items(r)
            lblStatus.Text = "Calculating " & rgm.filename
            lblStatus.Refresh()
            ' One entry per checked product group: its index in this regime's cProductGroups, or
            ' -1 when the regime has no group of that name. Example: "A" and "B" checked and the
            ' regime has only B at index 2 gives {-1, 2}, or {0, -1, 2} when chkProdFirst is
            ' checked.
            Dim groups() As Integer = {}
            If chkProdFirst.Checked Then groups = {0}
            For Each item As clsListItem In chkProduct.CheckedItems
                ReDim Preserve groups(groups.GetUpperBound(0) + 1)
                groups(groups.GetUpperBound(0)) = -1
                For i As Integer = 0 To rgm.cProductGroups.GetUpperBound(0)
                    ' String.Equals compares ordinally, so the name must match the key exactly,
                    ' including case.
                    If rgm.cProductGroups(i).Name.Equals(item.Key) Then
                        groups(groups.GetUpperBound(0)) = i
                        Exit For
                    End If
                Next
            Next
            For Each eco As clsEconomics In ecos
                ' Defaults take the regime's base year and information, as LoadRgmEco gives them.
                If eco Is EmptyECO Then eco.cInfo = rgm.cInfo.ShallowCopy
                ' The location override holds for this batch only; the economics keep their own.
                Dim own As clsLocation = eco.cLocation
                ' A new location is built from the economics' own values so the overrides below do
                ' not change that economics; own is put back after all its runs.
                eco.cLocation = New clsLocation With {.Slope = own.Slope, .OAF1 = own.OAF1, .OAF2 = own.OAF2, .BecCode = own.BecCode, .DistCode = own.DistCode, .RegCode = own.RegCode}
                ' A blank or non-numeric box keeps the economics' own value.
                If Integer.TryParse(txtSlope.Text, Nothing) Then eco.cLocation.Slope = CInt(txtSlope.Text)
                If Double.TryParse(txtOAF1.Text, Nothing) Then eco.cLocation.OAF1 = CDbl(txtOAF1.Text)
                If Double.TryParse(txtOAF2.Text, Nothing) Then eco.cLocation.OAF2 = CDbl(txtOAF2.Text)
                ' Index 0 of each combo leaves the economics' code unchanged.
                If cmbBEC.SelectedIndex > 0 Then eco.cLocation.BecCode = CType(cmbBEC.SelectedItem, clsListItem).Key
                If cmbDistrict.SelectedIndex > 0 Then
                    ' The district key holds the district and region codes separated by "-"; the
                    ' first part becomes DistCode and the second RegCode.
                    eco.cLocation.DistCode = CType(cmbDistrict.SelectedItem, clsListItem).Key.Split("-"c)(0)
                    eco.cLocation.RegCode = CType(cmbDistrict.SelectedItem, clsListItem).Key.Split("-"c)(1)
                End If
                For Each cSet As clsDiscountAssumptions In lstSettings.CheckedItems
                    For Each g As Integer In groups
                        ' Groups the regime does not have produce no runs.
                        If g = -1 Then Continue For
                        ' curProductID is set before CalcResults so the calculation uses this
                        ' product group.
                        eco.curProductID = g
                        ' The age loop below reads datResults and datProducts after this single
                        ' call, so each age picks a row of the same calculation.
                        CalcResults(eco, rgm, cSet, False)
                        For Each age As clsListItem In chkAge.CheckedItems
                            eco.HarvRow = BatchHarvRow(eco, rgm, age.Key)
                            ' Ages the regime lacks, or rows younger than the age at the base
                            ' year, are skipped and produce no run.
                            If eco.HarvRow = -1 OrElse rgm.cEconData(eco.HarvRow).YearSinceDisturbance < eco.cInfo.AgeAtBaseYear Then Continue For
                            n += 1
                            ReDim Preserve rowBatch(5, n)
                            ' Run numbers start at 1 with three digits ("001"), and the same text
                            ' names the long report file.
                            rowBatch(0, n) = (n + 1).ToString("000")
                            rowBatch(1, n) = rgm.filename
                            rowBatch(2, n) = eco.Header.Name
                            rowBatch(3, n) = cSet.ToString
                            rowBatch(4, n) = rgm.cProductGroups(g).Name
                            rowBatch(5, n) = age.Key
                            ' The Results page row of the harvest age, with the columns chosen.
                            Dim rc As Integer = -1
                            For i As Integer = 0 To eco.HarvRow
                                If rgm.cEconData(i).YearSinceDisturbance >= eco.cInfo.AgeAtBaseYear AndAlso rgm.cEconData(i).eCT <> eCTType.CT Then rc += 1
                            Next
                            ' The six text columns come first; their places in vals stay 0.
                            Dim vals() As Double = {0, 0, 0, 0, 0, 0}
                            For c As Integer = 0 To colResults.GetUpperBound(0)
                                ' Columns 9 through 8 + cActSection.Length are the activity
                                ' columns and are kept only with chkActCols checked; with four
                                ' activity sections, columns 9–12 are left out.
                                If chkActCols.Checked OrElse c < 9 OrElse c > 8 + cActSection.Length Then
                                    ReDim Preserve vals(vals.GetUpperBound(0) + 1)
                                    vals(vals.GetUpperBound(0)) = datResults(c, rc)
                                    If n = 0 Then
                                        ReDim Preserve cols(cols.GetUpperBound(0) + 1)
                                        cols(cols.GetUpperBound(0)) = colResults(c)
                                    End If
                                End If
                            Next
                            If chkProdCols.Checked Then
                                For c As Integer = 0 To colProducts.GetUpperBound(0)
                                    ReDim Preserve vals(vals.GetUpperBound(0) + 1)
                                    vals(vals.GetUpperBound(0)) = datProducts(c, rc)
                                    If n = 0 Then
                                        ReDim Preserve cols(cols.GetUpperBound(0) + 1)
                                        cols(cols.GetUpperBound(0)) = colProducts(c)
                                    End If
                                Next
                            End If
                            ' Product details: the final harvest volume of each product.
                            If chkProdDetails.Checked Then
                                For Each b As clsBatchProd In prods
                                    Dim v As Double = 0
                                    For Each ps As clsProdSpec In rgm.cProductGroups(g).cProdSpec
                                        For Each st As clsSubType In ps.cSubType
                                            ' A subtype adds its volume at the harvest row when it
                                            ' points at the same cProductTypes subtype object as
                                            ' this column; a ProductTypeID or SubTypeID of -1
                                            ' never matches.
                                            If st.ProductTypeID <> -1 AndAlso st.SubTypeID <> -1 AndAlso cProductTypes(st.ProductTypeID).SubType(st.SubTypeID) Is b.cST Then v += st.dVolume(eco.HarvRow)
                                        Next
                                    Next
                                    ReDim Preserve vals(vals.GetUpperBound(0) + 1)
                                    vals(vals.GetUpperBound(0)) = v
                                    If n = 0 Then
                                        ReDim Preserve cols(cols.GetUpperBound(0) + 1)
                                        cols(cols.GetUpperBound(0)) = New clsCol(b.cP.Name & ": " & b.cST.Name, "(" & b.cP.cCategory.Units & "/ha)", b.cP.cCategory.fmtString)
                                    End If
                                Next
                            End If
                            ReDim Preserve rows(n)
                            rows(n) = vals
                            ' The long report of each run is built and written straight away,
                            ' named with the run identifier and the run number, e.g. "Report_001".
                            If chkReportLong.Checked Then
                                CalcReport(eco, rgm, cSet)
                                WriteBatchReport(txtRunID.Text & "_" & rowBatch(0, n), False)
                            End If
                        Next
                    Next
                Next
                ' Puts back the economics' own location after all of its runs.
                eco.cLocation = own
            Next
            ' The progress bar's maximum is the regime count, so it advances by one per regime.
            prgPercent.Value = r + 1
        Next
        ' Removes the thousands separator from every column's format string when it is turned off.
        If Not chkFormatComma.Checked Then
            For Each c As clsCol In cols
                c.format = c.format.Replace(",", "")
            Next
        End If
        ' Turns the per-run rows into datBatch(column, run). With no runs (n = -1) the table has
        ' no run entries.
        colBatch = cols
        ReDim datBatch(colBatch.GetUpperBound(0), n)
        For r As Integer = 0 To n
            For c As Integer = 0 To colBatch.GetUpperBound(0)
                datBatch(c, r) = rows(r)(c)
            Next
        Next
        BatchSummary()
        ' The summary is landscape, while the long reports are written in portrait.
        If chkReportShort.Checked Then WriteBatchReport(txtRunID.Text & "_Summary", True)
        cmdPreview.Enabled = chkReportShort.Checked
        bQuietBatchMode = False
        lblStatus.Text = (n + 1).ToString("#,0") & " runs written to " & txtPath.Text
    End Sub

    ''' <summary>
    ''' The cEconDataPreOAF row of a harvest age choice: a harvest age mode, the current age (CUR),
    ''' the first post CT age (CT) or an age listed in chkAge. -1 when the regime has no such age.
    ''' </summary>
    Private Function BatchHarvRow(eco As clsEconomics, rgm As clsRegime, key As String) As Integer
        ' Non-manual harvest age modes find their row through HarvAgeToRowID. For manual choices,
        ' "CUR" is the first row with no CT, "CT" the first post-CT row, and any other key is an
        ' age in "0.00" format (35 gives "35.00"), the format RefreshCheckboxes uses for the age
        ' keys.
        eco.HarvMode = HarvAgeStrToMode(key)
        If eco.HarvMode <> eHarvAgeMode.Manual Then Return HarvAgeToRowID(eco, rgm)
        For i As Integer = 0 To rgm.cEconDataPreOAF.GetUpperBound(0)
            Dim ct As eCTType = rgm.cEconDataPreOAF(i).eCT
            ' Only rows with no CT, post-CT or pre-PCT are matched by age, the same rows
            ' RefreshCheckboxes lists, so each listed age has a matching row. "=" ignores case
            ' here under Option Compare Text.
            If (key = "CUR" And ct = eCTType.none) Or (key = "CT" And ct = eCTType.PostCT) Or
                ((ct = eCTType.none Or ct = eCTType.PostCT Or ct = eCTType.PrePCT) And rgm.cEconDataPreOAF(i).YearSinceDisturbance.ToString("0.00") = key) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Builds the short report of the last batch (what Print Preview Short Report shows).
    ''' </summary>
    Private Sub BatchSummary()
        ' Adds the no-convergence footnote to the summary table; the same report is what Preview
        ' shows and what WriteBatchReport writes.
        DataToReport(colBatch, datBatch, rowBatch, txtRunID.Text & " - Batch Summary", {"*n/c = No Convergence"}, {}, -1)
        ' The main window's pages build their own report again.
        repType = ePage.none
    End Sub

    ''' <summary>
    ''' The file extension is the selected report type. "pdf" goes through ReportToPDF, which is the
    ''' only writer that takes the landscape flag; any other type is written as text, comma
    ''' separated only for "csv". WriteAllText replaces an existing file of the same name.
    ''' </summary>
    Private Sub WriteBatchReport(name As String, landscape As Boolean)
        Dim file As String = txtPath.Text & name & "." & cmbReportType.Text
        If cmbReportType.Text = "pdf" Then
            ReportToPDF(file, landscape)
        Else
            IO.File.WriteAllText(file, ReportToText(cmbReportType.Text = "csv"))
        End If
    End Sub

    Private Sub cmdClearEco_Click(sender As Object, e As EventArgs) Handles cmdClearEco.Click
        '
        'Remove all economics file from the Batch Mode list
        '
        ReDim batchECO(-1)
        ShowECO()
    End Sub

    ''' <summary>
    ''' Rebuilds the product group and harvest age lists from all loaded regimes. Each entry shows
    ''' how many regimes, or regime rows, it covers, so checks made before the rebuild are lost.
    ''' </summary>
    Private Sub RefreshCheckboxes()
        '
        'Populate the Age Classes and the Product Groups based on
        'selected Regime Files
        '
        Dim AgeClass() As Integer = {}
        Dim cAgeMax As Integer = 100000
        ReDim AgeClass(cAgeMax)

        Dim cgCT As Integer = 0, cgCD As Integer = 0
        Dim cProducts(cSpecies.GetUpperBound(0)) As Integer
        Dim cProdGrp(-1) As String, cProdGrpi() As Integer = {}
        Dim bFill As Boolean = True

        ' First pass. For each regime, count the rows without a thinning (eCT none) that come
        ' before its first thinning row (any other eCT). cgCD counts regimes, and cgCT counts
        ' regimes that have a thinning row after those rows. It runs before UpdateOAFs is called
        ' for regimes with an empty list, so those regimes add nothing to cgCT.
        For j As Integer = 0 To lstRegime.Items.Count - 1
            Dim Rgm As clsRegime = lstRegime.Items(j)
            cgCD += 1
            Dim cCT As Integer = 0
            For i As Integer = 0 To Rgm.cEconDataPreOAF.GetUpperBound(0)
                If Rgm.cEconDataPreOAF(i).eCT = eCTType.none Then
                    cCT += 1
                Else
                    cgCT += 1
                    Exit For
                End If
            Next
            ' If any regime has more than one such leading row, the simple Current/Post CT choice
            ' no longer fits, and the harvest age code list is offered instead.
            If cCT > 1 Then bFill = False
        Next

        For j As Integer = 0 To lstRegime.Items.Count - 1

            Dim Rgm As clsRegime = lstRegime.Items(j)
            ' A regime with no pre-OAF rows gets them from UpdateOAFs with the default economics
            ' before its ages are counted.
            If Rgm.cEconDataPreOAF.GetUpperBound(0) = -1 Then UpdateOAFs(EmptyECO, Rgm)

            For i As Integer = 0 To Rgm.cEconDataPreOAF.GetUpperBound(0)
                Dim Act As eCTType = Rgm.cEconDataPreOAF(i).eCT
                If Act = eCTType.none OrElse Act = eCTType.PostCT OrElse Act = eCTType.PrePCT Then
                    ' Convert.ToInt32 rounds to the nearest hundredth, with halves going to the
                    ' even value.
                    Dim ix As Integer = Convert.ToInt32(Rgm.cEconDataPreOAF(i).YearSinceDisturbance * 100)
                    If ix > cAgeMax Then ix = cAgeMax
                    If ix < 0 Then ix = 0
                    AgeClass(ix) += 1
                End If
            Next

            '
            'Get Product Groups inside Regime
            '
            For g As Integer = 0 To Rgm.cProductGroups.GetUpperBound(0)
                ' Group names are matched with case ignored (the False argument), so names
                ' differing only in case share one entry, and the count says how many regimes have
                ' that group.
                Dim Arrayindex As Integer = -1
                For ix As Integer = 0 To cProdGrp.GetUpperBound(0)
                    If String.Compare(cProdGrp(ix), Rgm.cProductGroups(g).Name, False) = 0 Then
                        Arrayindex = ix
                        Exit For
                    End If
                Next
                If Arrayindex = -1 Then
                    Arrayindex = cProdGrp.GetUpperBound(0) + 1
                    ReDim Preserve cProdGrp(Arrayindex)
                    ReDim Preserve cProdGrpi(Arrayindex)
                    cProdGrp(Arrayindex) = Rgm.cProductGroups(g).Name
                End If
                cProdGrpi(Arrayindex) += 1

                For s As Integer = 0 To Rgm.cProductGroups(g).cProdSpec.GetUpperBound(0)
                    cProducts(Rgm.cProductGroups(g).cProdSpec(s).SpeciesID) += 1
                Next

            Next

        Next

        '
        'Populate the Product Groups Checkboxes
        '
        chkProduct.Items.Clear()
        For i As Integer = 0 To cProdGrp.GetUpperBound(0)
            ' The shown text has the regime count; the key is the bare name, which cmdBatch_Click
            ' matches against each regime's groups.
            chkProduct.Items.Add(New clsListItem(cProdGrp(i) & " (" & cProdGrpi(i).ToString("#,0") & ")", cProdGrp(i)))
        Next

        '
        'Populate the Age Classes Checkboxes
        '
        chkAge.Items.Clear()
        ' Counts: cgCD is every regime, cgCT is the regimes with a thinning row.
        If bFill Then
            chkAge.Items.Add(New clsListItem("Current Age (" & cgCD.ToString("#,0") & ")", "CUR"))
            chkAge.Items.Add(New clsListItem("Post CT (" & cgCT.ToString("#,0") & ")", "CT"))
        Else
            For n As Integer = 0 To sHarvAgeDesc.GetUpperBound(0) - 1
                chkAge.Items.Add(New clsListItem(sHarvAgeDesc(n), sHarvAgeCode(n)))
            Next
        End If
        ' Ages are added in ascending order because the array is walked by index, after the
        ' Current/Post CT or harvest age code entries.
        For i As Integer = 0 To AgeClass.GetUpperBound(0)
            If AgeClass(i) > 0 Then
                chkAge.Items.Add(New clsListItem((i / 100).ToString("0.00") & " (" & AgeClass(i).ToString("#,0") & ")", (i / 100).ToString("0.00")))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Handles both check lists. By the time the mouse button comes up, the check change from the
    ''' click has been made, so UpdateStatus sees current CheckedItems.
    ''' </summary>
    Private Sub chkAge_MouseUp(sender As Object, e As MouseEventArgs) Handles chkAge.MouseUp, chkProduct.MouseUp
        UpdateStatus(0)
    End Sub

    ''' <summary>
    ''' Product and activity column choices only shape the short report, so they are enabled only
    ''' when it is checked.
    ''' </summary>
    Private Sub chkReportShort_CheckedChanged(sender As Object, e As EventArgs) Handles chkReportShort.CheckedChanged
        chkProdCols.Enabled = chkReportShort.Checked
        chkActCols.Enabled = chkReportShort.Checked
    End Sub
    ''' <summary>
    ''' For each activity, the value of each GlobalCalc variable of that activity is read from the
    ''' economics' user field when it has one, and from the regime's otherwise.
    ''' </summary>
    Private Sub ShowCurrent(Rgm As clsRegime, Eco As clsEconomics, cSet As clsDiscountAssumptions)

        For i As Integer = 0 To cActTemp.GetUpperBound(0)

            For v As Integer = 0 To GlobalCalc.GetUpperBound(0)
                If GlobalCalc(v).ActID = i Then
                    Dim value As String
                    If Eco.iFieldIndex(v) <> -1 Then
                        value = Eco.cUserField(Eco.iFieldIndex(v)).Value
                    ElseIf Rgm.iFieldIndex(v) <> -1 Then
                        value = Rgm.cUserField(Rgm.iFieldIndex(v)).Value
                    End If
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Builds a text summary per activity: a header line with the activity name, ON/OFF and method,
    ''' followed by one line per other variable. Activities with nothing set are left out.
    ''' </summary>
    Private Sub ShowECOsummary(eco As clsEconomics)
        '
        'Show the ECO Summary
        '
        Dim x(cActTemp.GetUpperBound(0)) As String    'each activities variables
        Dim ONOFF(cActTemp.GetUpperBound(0)) As String 'Activity ON OFF states
        Dim METHOD(cActTemp.GetUpperBound(0)) As String 'Activity METHODS

        For v As Integer = 0 To GlobalVars.GetUpperBound(0)
            Dim i As Integer = eco.iFieldIndex(v)
            If i <> -1 Then
                For a As Integer = 0 To GlobalVars(v).VarID.GetUpperBound(0)
                    ' Fields ending "_METHOD" give the method description, and fields ending "_ON"
                    ' give the state, where "1" means ON and any other value OFF.
                    If eco.cUserField(i).InputName.EndsWith("_METHOD") Then
                        METHOD(GlobalVars(v).VarID(a).ActID) = eco.cUserField(i).Desc
                    ElseIf eco.cUserField(i).InputName.EndsWith("_ON") Then
                        If eco.cUserField(i).Value = "1" Then
                            ONOFF(GlobalVars(v).VarID(a).ActID) = "ON"
                        Else
                            ONOFF(GlobalVars(v).VarID(a).ActID) = "OFF"
                        End If
                    ElseIf eco.cUserField(i).Desc = "" Or eco.cUserField(i).Desc = eco.cUserField(i).Value Then
                        x(GlobalVars(v).VarID(a).ActID) &= "      - " & eco.cUserField(i).InputName & " = " & eco.cUserField(i).Value & vbNewLine
                    Else
                        x(GlobalVars(v).VarID(a).ActID) &= "      - " & eco.cUserField(i).InputName & " = " & eco.cUserField(i).Desc & " (" & eco.cUserField(i).Value & ")" & vbNewLine
                    End If
                Next
            End If
        Next

        Dim result As String = ""
        For i As Integer = 0 To x.GetUpperBound(0)
            If x(i) <> "" Or ONOFF(i) <> "" Or METHOD(i) <> "" Then
                result &= cActTemp(i).Name & "  " & ONOFF(i) & "  " & METHOD(i) & vbNewLine
                result &= x(i)
            End If
        Next

        lblPreview.Text = eco.Header.Name
        txtPreview.Text = result

    End Sub

#Region "File List TextPreview"
    Private Sub lstECO_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstECO.SelectedIndexChanged
        If lstECO.SelectedItem Is Nothing Then
            lblPreview.Text = "Select a file to preview"
            txtPreview.Text = ""
        Else
            Dim lstItem As clsListItem = lstECO.SelectedItem
            ' The item key is the batchECO index written by ShowECO.
            ShowECOsummary(batchECO(Convert.ToInt32(lstItem.Key)))
        End If
    End Sub

#End Region

    Private Sub lstSettings_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstSettings.ItemCheck
        ' ItemCheck fires before CheckedItems changes, so the count is corrected by +1 or -1 here.
        If e.NewValue = CheckState.Checked And e.CurrentValue = CheckState.Unchecked Then
            UpdateStatus(1)
        End If
        If e.NewValue = CheckState.Unchecked And e.CurrentValue = CheckState.Checked Then
            UpdateStatus(-1)
        End If
    End Sub

    Private Sub lstSettings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSettings.SelectedIndexChanged
        cmdSetEdit.Enabled = lstSettings.SelectedIndex <> -1
    End Sub

    ''' <summary>
    ''' Reloads the discount assumptions from cDIS and selects curDisID. It also resets the BEC and
    ''' district combos to index 0, which clears those overrides.
    ''' </summary>
    Private Sub RefreshSettingsList()
        '
        'Refresh the frmDRAVOLOR DIS list
        '
        Dim curindex As Integer = curDisID
        lstSettings.Items.Clear()
        lstSettings.Items.AddRange(cDIS)
        lstSettings.Refresh()
        lstSettings.SelectedIndex = curindex
        TableToCombo("BEC", 1, cmbBEC, 0, True)
        TableToCombo("DISTRICTS", 1, cmbDistrict, 0, 2, True)
        cmbBEC.SelectedIndex = 0
        cmbDistrict.SelectedIndex = 0

    End Sub

    Private Sub cmdSetEdit_Click(sender As Object, e As EventArgs) Handles cmdSetEdit.Click
        '
        'Edit selected Assumptions
        '
        If lstSettings.SelectedItem Is Nothing Then Exit Sub
        Dim dlgSet As New frmDiscountAssumptions
        Dim setting As clsDiscountAssumptions = DirectCast(lstSettings.SelectedItem, clsDiscountAssumptions)
        dlgSet.ShowDiscountAssumptions(setting)
        If dlgSet.ShowDialog = DialogResult.OK Then
            ' The list is reloaded so it shows the assumptions after the dialog.
            RefreshSettingsList()
        End If
        dlgSet.Dispose()
    End Sub

    Private Sub cmdSetAdd_Click(sender As Object, e As EventArgs) Handles cmdSetAdd.Click
        '
        'Add a new Setting to the list
        '
        Dim dlgSet As New frmDiscountAssumptions
        Dim setting As New clsDiscountAssumptions
        dlgSet.ShowDiscountAssumptions(setting)
        ' The new assumptions are added to cDIS only when the dialog returns OK; it becomes
        ' curDisID and is selected when the list is refreshed.
        If dlgSet.ShowDialog = DialogResult.OK Then
            curDisID = cDIS.GetUpperBound(0) + 1
            ReDim Preserve cDIS(curDisID)
            cDIS(curDisID) = setting
            RefreshSettingsList()
        End If
        dlgSet.Dispose()
    End Sub

    ''' <summary>
    ''' Also handles chkProdFirst, which adds one product per regime to the count.
    ''' </summary>
    Private Sub lstSettings_Validated(sender As Object, e As EventArgs) Handles lstSettings.Validated, chkProdFirst.CheckedChanged
        UpdateStatus(0)
    End Sub

    Private Sub mnuCheckAll_Click(sender As Object, e As EventArgs) Handles mnuCheckAll.Click
        ' SourceControl is the list the context menu was opened on; it is used as a
        ' CheckedListBox.
        Dim clsb As CheckedListBox = mncListBox.SourceControl
        For i As Integer = 0 To clsb.Items.Count - 1
            ' For lstSettings each change also raises ItemCheck and its own status update; the
            ' final UpdateStatus(0) recounts after all changes.
            clsb.SetItemChecked(i, True)
        Next
        clsb = Nothing
        UpdateStatus(0)
    End Sub

    Private Sub mnuUncheckAll_Click(sender As Object, e As EventArgs) Handles mnuUncheckAll.Click
        Dim clsb As CheckedListBox = mncListBox.SourceControl
        For i As Integer = 0 To clsb.Items.Count - 1
            clsb.SetItemChecked(i, False)
        Next
        clsb = Nothing
        UpdateStatus(0)
    End Sub

    Private Sub txtPath_TextChanged(sender As Object, e As EventArgs) Handles txtPath.TextChanged
        ' Green background when the folder exists, red when it does not.
        If IO.Directory.Exists(txtPath.Text) Then
            txtPath.BackColor = Color.FromArgb(255, 225, 255, 225)
        Else
            txtPath.BackColor = Color.FromArgb(255, 255, 225, 225)
        End If
    End Sub

    Private Sub frmBatch_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        Dim keyword As String = "Batch_Mode.htm"
        If IO.File.Exists(chmDravolor) Then
            Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, keyword)
        Else
            MessageBox.Show("Help file not found: " & chmDravolor, "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
        ' Cancelling stops the form from entering help cursor mode after the help topic is opened.
        e.Cancel = True
    End Sub

    Private Sub frmBatch_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.F1 Then
            Dim keyword As String = "Batch_Mode.htm"
            If IO.File.Exists(chmDravolor) Then
                Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, keyword)
            Else
                MessageBox.Show("Help file not found: " & chmDravolor, "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
            ' Marks F1 as handled once the help topic or the missing-file message has been shown.
            e.Handled = True
        End If
    End Sub

    Private Sub cmdAddRgm_Click(sender As Object, e As EventArgs) Handles cmdAddRgm.Click
        '
        'User clicked on Add Regime File Toolbar
        'Open one or more regime files
        '
        Dim Dialog As New OpenFileDialog
        '
        Dialog.Filter = "Regime File (*" & ExtFileName(1) & ")|*" & ExtFileName(1)
        Dialog.Multiselect = True
        Dialog.FilterIndex = 1
        Dialog.InitialDirectory = pathUser
        ' Starts at 0 for each click and is shared by all files chosen in that dialog.
        Dim iFixRegimeCTrow As Integer = 0
        If Dialog.ShowDialog() = DialogResult.OK Then
            Dim sArray() As String = Dialog.FileNames
            For i As Integer = 0 To sArray.Length - 1
                Dim File As String = sArray(i)
                ' Splitting at the last separator keeps the trailing "\" (or "/") on the folder part,
                ' because the loaders join path and file name with no separator.
                Dim ix As Integer = File.LastIndexOfAny({"\"c, "/"c})
                LoadBatchRgm(File.Substring(0, ix + 1), File.Substring(ix + 1), iFixRegimeCTrow)
                pathUser = File.Substring(0, ix + 1)
                SaveUserPath()
            Next
        End If
        Dialog.Dispose()
        ' Runs even when the dialog is cancelled.
        RefreshCheckboxes()
    End Sub


    ''' <summary>
    ''' Moving a regime changes its place in the batch, and with it the run numbers and long report
    ''' file names.
    ''' </summary>
    Private Sub cmdRgmUp_Click(sender As Object, e As EventArgs) Handles cmdRgmUp.Click
        Dim i As Integer = lstRegime.SelectedIndex
        If i >= 1 Then
            Dim rgm As clsRegime = DirectCast(lstRegime.Items(i), clsRegime)
            lstRegime.Items.RemoveAt(i)
            lstRegime.Items.Insert(i - 1, rgm)
            lstRegime.SelectedIndex = i - 1
        End If
    End Sub

    Private Sub cmdRgmDown_Click(sender As Object, e As EventArgs) Handles cmdRgmDown.Click
        Dim i As Integer = lstRegime.SelectedIndex
        If i < lstRegime.Items.Count - 1 Then
            Dim rgm As clsRegime = DirectCast(lstRegime.Items(i), clsRegime)
            lstRegime.Items.RemoveAt(i)
            lstRegime.Items.Insert(i + 1, rgm)
            lstRegime.SelectedIndex = i + 1
        End If
    End Sub

    Private Sub cmdRgmDelete_Click(sender As Object, e As EventArgs) Handles cmdRgmDelete.Click
        Dim i As Integer = 0
        If lstRegime.SelectedIndex <> -1 Then
            i = lstRegime.SelectedIndex
            lstRegime.Items.RemoveAt(lstRegime.SelectedIndex)
            UpdateStatus(0)
            ' The item that moved into the deleted position is selected, unless the last item was
            ' deleted.
            If i < lstRegime.Items.Count Then lstRegime.SelectedIndex = i
        End If
    End Sub
    Private Sub lstRegime_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstRegime.SelectedIndexChanged

        cmdRgmUp.Enabled = lstRegime.SelectedIndex > 0
        cmdRgmDown.Enabled = (lstRegime.SelectedIndex <> -1) And lstRegime.SelectedIndex < lstRegime.Items.Count - 1
        cmdRgmDelete.Enabled = lstRegime.SelectedIndex <> -1
        ' Clear is enabled only while the list has regimes.
        cmdRgmClear.Enabled = lstRegime.Items.Count > 0

    End Sub

    Private Sub cmdRgmClear_Click(sender As Object, e As EventArgs) Handles cmdRgmClear.Click
        ' Clearing all regimes asks for confirmation first.
        If MessageBox.Show("Clear all Regimes?", "Clear", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.OK Then
            lstRegime.Items.Clear()
        End If
    End Sub


    ''' <summary>
    ''' Both option buttons raise CheckedChanged on a switch; only the one now checked calls
    ''' UpdateECO, so it runs once.
    ''' </summary>
    Private Sub optECOoff_CheckedChanged(sender As Object, e As EventArgs) Handles optECOoff.CheckedChanged
        If optECOoff.Checked Then
            UpdateECO()
        End If
    End Sub

    Private Sub optECOon_CheckedChanged(sender As Object, e As EventArgs) Handles optECOon.CheckedChanged
        If optECOon.Checked Then
            UpdateECO()
        End If
    End Sub

    ''' <summary>
    ''' The economics list and its buttons are shown only with economics on, and the status is
    ''' recounted because economics off takes economics out of the total.
    ''' </summary>
    Private Sub UpdateECO()
        lstECO.Visible = optECOon.Checked
        cmdClearEco.Visible = optECOon.Checked
        cmdLoadEco.Visible = optECOon.Checked
        UpdateStatus(0)
    End Sub

    Private Sub frmBatch_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the flag that frmBatch_Load set.
        bBatchMode = False
    End Sub
End Class
