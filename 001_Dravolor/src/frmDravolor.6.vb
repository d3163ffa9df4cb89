Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Text
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32
Partial Public Class frmDravolor
    Inherits System.Windows.Forms.Form

    Private Sub prnTable_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles prnTable.PrintPage
        ' Printn information for table
        Dim PrintX As Int32 = 0
        Dim PrintY As Int32 = 0

        ' PaperSize is in hundredths of an inch, and 150 of them (1.5 inches) are kept off the
        ' usable height. Letter portrait, 1100 high: (1100 - 150) * 10 = 9500 drawing units per
        ' page.
        Dim PageHeight As Int32 = (prnTable.PrinterSettings.DefaultPageSettings.PaperSize.Height - 150) * 10

        If prnTable.DefaultPageSettings.Landscape Then
            ' In landscape the paper width becomes the usable height.
            PageHeight = (prnTable.PrinterSettings.DefaultPageSettings.PaperSize.Width - 150) * 10
        End If

        ' calculate the number of pages
        PrinterPageCount = (repRows(repRows.GetUpperBound(0)).Top + repRows(repRows.GetUpperBound(0)).Height) \ PageHeight + 1

        ' Calculate which page we are up to.
        PrinterPage += 1

        ' Print report
        ev.Graphics.ResetTransform()
        ' Scaling by 0.1 divides the printer's hundredth-of-an-inch unit by ten, so drawing units
        ' here are thousandths of an inch; every page size below is multiplied by 10 to match.
        ' (A transform, as Mono ignores PageScale.) Mono also keeps a landscape page upright, so
        ' the drawing is turned onto it.
        If ev.PageSettings.Landscape AndAlso ev.PageBounds.Width < ev.PageBounds.Height Then
            ev.Graphics.TranslateTransform(ev.PageBounds.Width, 0)
            ev.Graphics.RotateTransform(90)
        End If
        ev.Graphics.ScaleTransform(0.1F, 0.1F)

        If Not prnTable.PrintController.IsPreview Then
            ' On a real printer the origin sits at the hard margin, while in preview it sits at
            ' the paper corner. Shifting back by the margin (converted by -10) makes print and
            ' preview line up.
            PrintX = ev.PageSettings.HardMarginX * -10
            PrintY = ev.PageSettings.HardMarginY * -10
        End If

        ' PrintReport returns the row to resume from on the next page; 0 means the report is
        ' finished.
        PrinterRow = PrintReport(ev.Graphics, PageHeight, PrintX, PrintY, PrinterRow, prnTable.DocumentName)
        PrinterAreaTop += PageHeight

        ' Check for more pages
        ev.HasMorePages = PrinterRow <> 0
        ' Counters are reset only after the last page, so the next print job starts from page 0.
        If Not ev.HasMorePages Then
            PrinterAreaTop = 0
            PrinterPage = 0
        End If
    End Sub

    Private Sub mncReportSaveCSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mncReportSaveCSV.Click
        ' Save Report to file
        SaveReport("csv")
    End Sub
    Private Sub mncReportSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mncReportSave.Click
        ' Save Report to file
        SaveReport("txt")
    End Sub

    Private Sub mncReportPDF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mncReportPDF.Click
        ' Save Report to file
        SaveReport("pdf")
    End Sub
    Private Sub SaveReport(ByVal ext As String)
        ' Make sure the report has been created for this page
        If Me.tabsMain.SelectedIndex <> CInt(repType) Then
            ' Fill the ReportString based upon the type of Report being created.
            CreateReportByPage(CType(Me.tabsMain.SelectedIndex, ePage), False)

        End If
        Dim strDefaultFile As String = ""
        Dim strDefaultPath As String

        Select Case CType(tabsMain.SelectedIndex, ePage)
            Case ePage.Benefits
                ' Assumes a regime is selected in cmbRegime; SelectedItem is Nothing otherwise.
                strDefaultFile = Me.cmbRegime.SelectedItem.ToString & " - Benefits." & ext
            Case ePage.Results
                strDefaultFile = Me.cmbRegime.SelectedItem.ToString & " - Results." & ext

            Case ePage.Sensitivity
                strDefaultFile = Me.cmbRegime.SelectedItem.ToString & " - Sensitivity." & ext

            Case ePage.Report
                strDefaultFile = Me.cmbRegime.SelectedItem.ToString & " - Report." & ext

            Case ePage.Compare
                strDefaultFile = "Compare." & ext
            Case Else
                ' Tabs without a report do not open a save dialog.
                Exit Sub

        End Select

        strDefaultPath = pathUser

        ' check to make sure the default path exists
        If Directory.Exists(strDefaultPath) = False Then
            Directory.CreateDirectory(strDefaultPath)
        End If


        With New SaveFileDialog
            .Filter = "PDF (*.pdf)|*.pdf|Comma Seperated Values (*.csv)|*.csv|Text File (*.txt)|*.txt"
            Select Case ext
                Case "pdf"
                    ' FilterIndex is 1-based and follows the order of the filter string above.
                    .FilterIndex = 1
                Case "csv"
                    .FilterIndex = 2
                Case "txt"
                    .FilterIndex = 3
            End Select
            .Title = "Save Report"
            .FileName = strDefaultFile
            ' Default to the economics file's folder, falling back to the user path.
            If cECO(curEcoID).Header.Path = "" Then
                .InitialDirectory = strDefaultPath
            Else
                .InitialDirectory = cECO(curEcoID).Header.Path
            End If
            If .ShowDialog() = DialogResult.OK Then
                Select Case .FilterIndex
                    Case 1 ' PDF
                        ' Stays -1 for a tab not listed below, so no file is opened.
                        Dim PDFResult As Integer = -1

                        Select Case CType(tabsMain.SelectedIndex, ePage)
                            Case ePage.Results, ePage.Sensitivity
                                ' Results and Sensitivity are sent with True, the other reports
                                ' with False.
                                PDFResult = ReportToPDF(.FileName, True)
                            Case ePage.Benefits, ePage.Report, ePage.Compare
                                PDFResult = ReportToPDF(.FileName, False)
                        End Select
                        If PDFResult >= 0 Then
                            ' Opened by the desktop's PDF viewer where there is one.
                            Try
                                Diagnostics.Process.Start(.FileName)
                            Catch ex As Exception
                                AddMsg("Saved " & .FileName & "; no program opens it: " & ex.Message, eMsgTyp.info)
                            End Try
                        End If
                    Case 2 ' Comma separated values
                        WriteAllText(.FileName, ReportToText(True))
                    Case 3 ' Text file
                        WriteAllText(.FileName, ReportToText(False))
                End Select
            End If
            .Dispose()
        End With
    End Sub

    Private Sub tsmRecentFiles_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmRecentFiles.DropDownOpening
        ' Open the recent files key
        Dim key As RegistryKey
        ' CreateSubKey opens the key or creates it, so key is not Nothing even on first use.
        key = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey & "\Recent Files")

        ' clear all the old files
        tsmRecentFiles.DropDownItems.Clear()

        ' get the key values for each of the recent files
        Dim strFile As String
        For intCount As Integer = 1 To 9
            strFile = key.GetValue(intCount.ToString, "").ToString()
            If strFile.EndsWith(ExtFileName(2)) Then
                ' This drops the last four characters, so it assumes ExtFileName(2) is four
                ' characters long including the dot.
                strFile = strFile.Substring(0, strFile.Length - 4) & ExtFileName(1)
            End If
            ' Slots that are empty or point at deleted files are left out of the menu.
            If File.Exists(strFile) AndAlso strFile <> "" Then
                ' The item text is the slot digit, a space, then the path. RecentFile strips the
                ' first two characters to get the path back, which is why slots stop at 9.
                tsmRecentFiles.DropDownItems.Add(intCount.ToString & " " & strFile, Nothing, AddressOf RecentFile)
            End If
        Next intCount
    End Sub
    Private Sub RecentFile(ByVal sender As Object, ByVal e As System.EventArgs)
        ' check if can open file
        If NewProject() = False Then
            ' Stop when NewProject returns False, leaving the current project open.
            Exit Sub
        End If

        ' open the file
        Dim strPath As String = ""
        Dim strFileName As String = ""

        ' get the filename
        Dim strFile As String = sender.ToString.Substring(2).Trim
        ' With no separator, Pos is -1, so the path becomes empty and the whole string is the file
        ' name.
        Dim Pos As Integer = strFile.LastIndexOfAny({"\"c, "/"c})
        strFileName = strFile.Substring(Pos + 1)
        strPath = strFile.Substring(0, Pos + 1)

        Dim regID As Integer = 0
        ' Load regime and economic file
        If strFileName.EndsWith(ExtFileName(1)) Then
            If File.Exists(strPath & strFileName) Then
                Dim strComboName As String = LoadRgmEco(strPath, strFileName, regID).ToString("0")
                cmbRegime.Items.Add(New clsListItem(strFileName, strComboName))
                cmbRegime.SelectedIndex = cmbRegime.Items.Count - 1
            Else
                MessageBox.Show("File not found! " & strPath & strFileName)
            End If
        ElseIf strFileName.EndsWith(ExtFileName(7)) Then
            If File.Exists(strPath & strFileName) Then
                LoadProject(strPath & strFileName)
                RefreshDiscountAssumptionsList()
            Else
                MessageBox.Show("File not found! " & strPath & strFileName)
            End If

        End If

    End Sub

    Private Sub mnuSaveRegimeAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportRegime.Click
        SaveRegEcoFile(cECO(curEcoID), cRGM(curRgmID), True)
        ' Update selected data
        UpdateRegime(curRgmID)

    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        ' Save the project
        SaveProject(True)
    End Sub

    Private Sub tsbSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click, tsbSave.Click
        ' Save the project
        SaveProject(False)
    End Sub

    Private Sub tsmRegimeRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If curRgmID = -1 Then
            Exit Sub
        End If

        ' remove the regime from the list
        Dim tempID As Integer = curRgmID

        ' cycle thru the regimes move one down.
        Dim intCount As Integer
        For intCount = curRgmID + 1 To cRGM.GetUpperBound(0)
            ' cRGM and cECO are shifted together so each regime keeps its economics at the same
            ' index.
            cRGM(intCount - 1) = cRGM(intCount)
            cECO(intCount - 1) = cECO(intCount)

        Next

        ' redimension the array.
        ReDim Preserve cRGM(cRGM.GetUpperBound(0) - 1)
        ReDim Preserve cECO(cECO.GetUpperBound(0) - 1)
        cmbRegime.Items.Clear()
        For intCount = 0 To cRGM.GetUpperBound(0)
            ' The combo is rebuilt so every item key again equals its new array index.
            cmbRegime.Items.Add(New clsListItem(cRGM(intCount).filename, intCount.ToString("0")))
        Next

        ' Removing the last regime leaves tempID past the end; it is clamped to the new last
        ' index, or -1 when none remain.
        If tempID > cRGM.GetUpperBound(0) Then
            tempID = cRGM.GetUpperBound(0)
        End If

        SetCurRegime(tempID, True)

    End Sub

    Private Sub cmsHeadStoneClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsHeadStoneClipboard.Click
        Me.Cursor = Cursors.WaitCursor

        ' Cleared first so no earlier format stays on the clipboard next to the new text.
        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(Me.txtHeadStone.Text)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmsClipboardHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsClipboardHeader.Click
        Me.Cursor = Cursors.WaitCursor

        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(Me.txtHeader.Text)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub timStart_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timStart.Tick
        ' Disabled first so the startup work runs only once.
        timStart.Enabled = False
        ' The form is disabled here rather than in Load: on Mono a form disabled before it is
        ' shown takes no mouse input once enabled again.
        Me.Enabled = False

        ' Start the application
        Start()
        ' The watcher takes the path as it is, and "\" is no separator on Mono.
        watchTemp.Path = pathTemp.Replace("\"c, IO.Path.DirectorySeparatorChar)

        If OnLoadOpenFiles Then
            ' Open the info.rgm files in the rgm path
            Dim files() As String = Directory.GetFiles(pathTemp, "*" & ExtFileName(1))
            ' this will return the full path, but we only need the filename.
            For intCount As Integer = 0 To files.GetUpperBound(0)
                ' Everything up to the last separator goes (Mono may join "\" and "/").
                files(intCount) = files(intCount).Substring(files(intCount).LastIndexOfAny({"\"c, "/"c}) + 1)
            Next intCount

            ' Open the files
            Dim intAdded As Integer = AddTempFiles(files)
            If intAdded > 0 Then
                ' Select the last regime added.
                Me.cmbRegime.SelectedIndex = Me.cmbRegime.Items.Count - 1
            End If
        End If

        ' The form is enabled only after startup and the initial file loading finish.
        Me.Enabled = True
    End Sub

    Friend Sub PopulateControls()

        Dim rtSensitivity As New Rectangle
        ' Integer division by formScale scales the combo's placement over the sensitivity picture;
        ' with formScale 2, X is 400.
        rtSensitivity.X = 800 \ formScale
        rtSensitivity.Y = 400 \ formScale
        rtSensitivity.Width = 2500 \ formScale
        rtSensitivity.Height = 180 \ formScale

        Me.cmbSensitivity.Top = Me.picSensitivity.Top + rtSensitivity.Top
        Me.cmbSensitivity.Width = rtSensitivity.Width + 1
        Me.cmbSensitivity.Left = Me.picSensitivity.Left + rtSensitivity.Left
        Me.cmbSensitivity.Items.Clear()
        For intCount As Integer = 0 To sSensitivityMode.GetUpperBound(0)
            Me.cmbSensitivity.Items.Add(sSensitivityMode(intCount))
        Next intCount
        ' Relies on the entries of sSensitivityMode being in eSensitivityMode order; the index is
        ' cast back to that enum on change.
        Me.cmbSensitivity.SelectedIndex = curSensitivitymode
        TableToCombo("BEC", 1, Me.cmbBEC, 0, False)
        TableToCombo("DISTRICTS", 1, Me.cmbDistrict, 0, 2, False)

    End Sub

    Private Sub cmdDiscountAssumptionsEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDiscountAssumptionsEdit.Click, tsmDiscountAssumptionsEdit.Click
        ' Edit discount assumptions

        If cmbDiscountAssumptions.SelectedItem Is Nothing Then
            Exit Sub
        End If

        With New frmDiscountAssumptions
            Dim DisAssumptions As clsDiscountAssumptions
            ' populate the form
            DisAssumptions = CType(cmbDiscountAssumptions.SelectedItem, clsDiscountAssumptions)
            .ShowDiscountAssumptions(DisAssumptions)
            ' show the form in a dialogue
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Update list box
                RefreshDiscountAssumptionsList()
                CompareChanges += 1
            End If

            .Dispose()
        End With

    End Sub

    Private Sub cmdDiscountAssumptionsAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDiscountAssumptionsAdd.Click, tsmDiscountAssumptionsCreate.Click
        ' Add discount assumptions
        With New frmDiscountAssumptions
            ' A fresh object is shown in the dialog and added to cDIS only on OK.
            Dim DisAssumptions As New clsDiscountAssumptions
            .ShowDiscountAssumptions(DisAssumptions)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Add new entry on list
                ' add it to the array
                curDisID = cDIS.GetUpperBound(0) + 1
                ReDim Preserve cDIS(curDisID)

                cDIS(curDisID) = DisAssumptions

                ' update the display.
                RefreshDiscountAssumptionsList()

                ProjectChanges += 1
            End If
            .Dispose()
        End With

    End Sub

    Private Sub tsmDiscountAssumptionsLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmDiscountAssumptionsLoad.Click
        ' Open the discount files
        Dim strDefaultPath As String = pathUser
        ' check to make sure the default path exists
        If Directory.Exists(strDefaultPath) = False Then
            Directory.CreateDirectory(strDefaultPath)
        End If
        With New OpenFileDialog
            .DefaultExt = ExtFileName(6).Substring(1)

            .Filter = "Discount Assumptions (*" & ExtFileName(6) & ")|*" & ExtFileName(6)
            .FilterIndex = 1
            .Title = "Load Discount Assumptions"
            .Multiselect = True
            .FileName = ""
            .InitialDirectory = strDefaultPath
            If .ShowDialog() = DialogResult.OK Then
                For Each FileName As String In .FileNames
                    ' Get the directory
                    Dim Pos As Integer = FileName.LastIndexOfAny({"\"c, "/"c})
                    ' remember the directory for next time
                    pathUser = FileName.Substring(0, Pos + 1)
                    Dim newDis As New clsDiscountAssumptions
                    newDis.Path = FileName.Substring(0, Pos + 1)
                    newDis.Filename = FileName.Substring(Pos + 1)
                    ' open the file
                    Dim lines As String() = File.ReadAllLines(FileName)

                    For Linecount As Integer = 0 To lines.GetUpperBound(0)
                        ' skip comment lines
                        If lines(Linecount).Trim().StartsWith("'") = False Then
                            ' Read the information from the line
                            LoadDiscountAssumptions(newDis, lines(Linecount))
                        End If
                    Next Linecount
                    ' put the discount assumptions
                    curDisID = putDiscountAssumptions(newDis)
                    ' update the display.
                    RefreshDiscountAssumptionsList()
                Next
                SaveUserPath()
            End If
        End With
    End Sub

    Private Sub tsmDiscountAssumptionsSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmDiscountAssumptionsSave.Click
        ' Save the discount assumptions
        Dim curDis As clsDiscountAssumptions = CType(cmbDiscountAssumptions.SelectedItem, clsDiscountAssumptions)

        Dim strDefaultPath As String = pathUser
        Dim Pos As Int32
        ' check to make sure the default path exists
        If Directory.Exists(strDefaultPath) = False Then
            Directory.CreateDirectory(strDefaultPath)
        End If
        With New SaveFileDialog
            .DefaultExt = ExtFileName(6).Substring(1)

            .Filter = "Discount Assumptions (*" & ExtFileName(6) & ")|*" & ExtFileName(6)
            .FilterIndex = 1
            .Title = "Save Discount Assumptions"
            .FileName = curDis.OverrideName

            .InitialDirectory = strDefaultPath
            If .ShowDialog() = DialogResult.OK Then
                ' check if the filename has the extension
                If Not .FileName.EndsWith(ExtFileName(6)) Then .FileName += ExtFileName(6)

                Pos = .FileName.LastIndexOfAny({"\"c, "/"c})
                curDis.Filename = .FileName.Substring(Pos + 1)
                curDis.Path = .FileName.Substring(0, Pos + 1)
                ' build the file contents
                Dim lstrAdd As New StringBuilder
                AddDiscountAssumptions(lstrAdd, curDis)
                ' Write the information to the file
                File.WriteAllText(.FileName, lstrAdd.ToString())

                ' save discount file path and save for next time
                pathUser = curDis.Path
                SaveUserPath()
            End If
            .Dispose()
        End With

    End Sub

    Private Sub tsmDiscountAssumptionsRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmDiscountAssumptionsRemove.Click
        ' Remove the discount assumptions
        Dim tempID As Integer = curDisID

        ' cycle thru the discount assumptions move one down.
        Dim intCount As Integer
        For intCount = tempID To cDIS.GetUpperBound(0) - 1
            cDIS(intCount) = cDIS(intCount + 1)
        Next

        ' redimension the array.
        ReDim Preserve cDIS(cDIS.GetUpperBound(0) - 1)
        ' Compare columns on later sets move down with them; one on the removed last set takes the one before.
        For Each c As clsCompare In cCompare
            If c.DisID > tempID OrElse c.DisID > cDIS.GetUpperBound(0) Then c.DisID -= 1
        Next

        ' Removing the last entry clamps the selection to the new last index.
        If curDisID > cDIS.GetUpperBound(0) Then
            curDisID = cDIS.GetUpperBound(0)
        End If

        RefreshDiscountAssumptionsList()
    End Sub

    Friend Sub RefreshDiscountAssumptionsList()
        Dim tempID As Integer = curDisID
        ' Clearing the items fires SelectedIndexChanged, which sets curDisID to -1, so the wanted
        ' index is captured in tempID beforehand and restored after the refill.
        Me.cmbDiscountAssumptions.Items.Clear()
        cmbDiscountAssumptions.Items.AddRange(cDIS)

        Me.cmbDiscountAssumptions.Refresh()

        ' tempID must be -1 or a valid index into cDIS, or the combo throws.
        Me.cmbDiscountAssumptions.SelectedIndex = tempID
    End Sub

    Private Sub cmbDiscountAssumptions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDiscountAssumptions.SelectedIndexChanged
        curDisID = cmbDiscountAssumptions.SelectedIndex
        ' check if a regime is selected on the compare screen.
        If Me.tabsMain.SelectedIndex = 5 And SelCompareID <> -1 Then
            ' set the compare values
            cCompare(SelCompareID).DisID = curDisID
        End If
        ' -1 occurs while the list is being cleared; no redraw is done then.
        If curDisID <> -1 Then
            ' Update displays
            UpdateTab(CType(tabsMain.SelectedIndex, ePage), False)
        End If
    End Sub

    Private Sub cmbSensitivity_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbSensitivity.SelectedIndexChanged
        If curRgmID = -1 Or curEcoID = -1 Then
            Exit Sub
        End If

        curSensitivitymode = CType(cmbSensitivity.SelectedIndex, eSensitivityMode)

        ShowSensitivity(curSensitivitymode)
        ReportToPic(reptB, reptG, picSensitivity, cColor(GetColorID("ScreenColour")).C, ePage.Sensitivity, hlMain)

    End Sub

    Private Sub cmbDistrict_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDistrict.SelectedIndexChanged
        ' A Tag of 1 makes this handler ignore the change.
        If CInt(cmbDistrict.Tag) <> 1 Then
            Dim strData() As String
            ' Index 0 is the blank district entry.
            If Me.cmbDistrict.SelectedIndex = 0 Then
                ' Blank district
                cECO(curEcoID).cLocation.RegCode = ""
                cECO(curEcoID).cLocation.DistCode = ""
            Else
                ' The key is split on '-': district code first, region code second.
                strData = CType(cmbDistrict.SelectedItem, clsListItem).Key.Split(CChar("-"))
                cECO(curEcoID).cLocation.RegCode = strData(1)
                cECO(curEcoID).cLocation.DistCode = strData(0)
            End If
        End If
    End Sub

    Private Sub cmbBEC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBEC.SelectedIndexChanged
        If CInt(cmbBEC.Tag) <> 1 Then
            If Me.cmbBEC.SelectedIndex = 0 Then
                ' Blank BEC
                cECO(curEcoID).cLocation.BecCode = ""
            Else
                Dim CmbItem As clsListItem = CType(cmbBEC.SelectedItem, clsListItem)
                cECO(curEcoID).cLocation.BecCode = CmbItem.Key
            End If
        End If
    End Sub

    Private Sub txtBaseYear_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtBaseYear.Leave
        ' if empty set to 0
        Dim intNull As Integer
        ' An entry that does not parse is stored as 0.
        If Int32.TryParse(txtBaseYear.Text, intNull) = False Then
            intNull = 0
        End If

        ' With a compare entry selected, the value goes to that entry instead of the economics
        ' data.
        If SelCompareID <> -1 Then
            cCompare(SelCompareID).iBaseYear = intNull
        Else
            cECO(curEcoID).cInfo.AgeAtBaseYear = intNull
        End If
        txtBaseYear.Text = intNull.ToString("0")

    End Sub

    Private Sub txtDescription_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtDescription.Leave
        cECO(curEcoID).cInfo.Description = txtDescription.Text
    End Sub

    Private Sub txtSlope_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtSlope.Leave
        ' if empty set to -1
        Dim intNull As Integer
        If Int32.TryParse(txtSlope.Text, intNull) = False Then
            intNull = -1
        End If

        If SelCompareID <> -1 Then
            cCompare(SelCompareID).iSlope = intNull
        Else
            cECO(curEcoID).cLocation.Slope = intNull
        End If

        ' normalize
        If intNull = -1 Then
            ' -1 means no override. The box then shows the regime's own value in brackets; that
            ' text will not parse, so leaving the box again keeps -1.
            txtSlope.Text = "[" & cRGM(curRgmID).cLocation.Slope.ToString & "]"
        End If
    End Sub

    Private Sub txtOAF1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtOAF1.Leave
        ' if empty set to -1
        Dim dNull As Double
        If Double.TryParse(txtOAF1.Text, dNull) = False Then
            dNull = -1
        End If

        If SelCompareID <> -1 Then
            cCompare(SelCompareID).dOAF1 = dNull
        Else
            cECO(curEcoID).cLocation.OAF1 = dNull
        End If

        ' normalize.
        If dNull = -1 Then
            ' The bracketed regime value will not parse, so leaving the box again keeps the -1
            ' override.
            txtOAF1.Text = "[" & cRGM(curRgmID).cLocation.OAF1.ToString("0.00#") & "]"
        End If
    End Sub
    Private Sub txtOAF2_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtOAF2.Leave
        ' if empty set to -1
        Dim dNull As Double
        If Double.TryParse(txtOAF2.Text, dNull) = False Then
            dNull = -1
        End If

        If SelCompareID <> -1 Then
            cCompare(SelCompareID).dOAF2 = dNull
        Else
            cECO(curEcoID).cLocation.OAF2 = dNull
        End If


        ' normalize.
        If dNull = -1 Then
            ' The bracketed regime value will not parse, so leaving the box again keeps the -1
            ' override.
            txtOAF2.Text = "[" & cRGM(curRgmID).cLocation.OAF2.ToString("0.00#") & "]"
        End If
    End Sub

    Private Sub mnuUnlockRegimeVars_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUnlockRegimeVars.Click
        MessageBox.Show("This feature is not requried any more.  You can now override the regimes Region/District, BEC and Slope by selecting a new value on the Regime screen.  This data will be saved in the economics portion of the file.")
    End Sub

    Private Sub pic_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picResults.MouseDown, picBenefits.MouseDown, picReport.MouseDown, picCompare.MouseDown, picSensitivity.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Start highlighting
            hlMain.FirstPoint.X = e.Location.X
            hlMain.FirstPoint.Y = e.Location.Y

            ' Both points start at the click, so the selection begins empty.
            hlMain.SecondPoint.X = e.Location.X
            hlMain.SecondPoint.Y = e.Location.Y
        End If
    End Sub


    Private Sub pic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picResults.MouseMove, picBenefits.MouseMove, picReport.MouseMove, picCompare.MouseMove, picSensitivity.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left Then
            hlMain.SecondPoint.X = e.Location.X
            hlMain.SecondPoint.Y = e.Location.Y


            ' see if we need to scroll the tab down
            If e.Location.Y - Me.TabCurrent.VerticalScroll.Value < 0 Then
                ' VerticalScroll.Value may not go below its minimum, so a step that would pass
                ' zero lands on 0.
                If Me.TabCurrent.VerticalScroll.Value < 10 Then
                    Me.TabCurrent.VerticalScroll.Value = 0
                Else
                    Me.TabCurrent.VerticalScroll.Value -= 10
                End If
            End If
            If e.Location.Y - Me.TabCurrent.VerticalScroll.Value > Me.TabCurrent.Height Then
                ' Nor above its maximum, so a step that would pass it lands on the maximum.
                If Me.TabCurrent.VerticalScroll.Value > Me.TabCurrent.VerticalScroll.Maximum - 10 Then
                    Me.TabCurrent.VerticalScroll.Value = Me.TabCurrent.VerticalScroll.Maximum
                Else
                    Me.TabCurrent.VerticalScroll.Value += 10
                End If
            End If

            HighlightReport(hlMain, reptB, eHighLight.SelectText)

            Me.PicCurrent.Image = hlMain.bSel

            Me.TabCurrent.Invalidate()
        End If
    End Sub

    Private Sub tsmCopyAsImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mncCopyAsImage.Click
        ' Copy the image and text to the clipboard
        Dim dobjData As New DataObject()
        ' add the image
        dobjData.SetData(DataFormats.Bitmap, reptB)
        ' add the text
        dobjData.SetData(DataFormats.Text, hlMain.AllText)
        System.Windows.Forms.Clipboard.SetDataObject(dobjData)
    End Sub

    Private Sub SelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSelectAll.Click, mncSelectAll.Click
        ' If Not reports are shown then exit sub
        If Me.TabCurrent Is Nothing Then
            Exit Sub
        End If

        HighlightReport(hlMain, reptB, eHighLight.SelectAll)
        Me.PicCurrent.Image = hlMain.bSel
        Me.TabCurrent.Invalidate()
    End Sub

    Private Sub mncCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mncCopy.Click, tsbCopyReport.Click, mnuCopyReport.Click
        Dim strData As String = ""
        ' Copies the selection, or the whole report when nothing is selected.
        strData = hlMain.SelectedToText

        If strData = "" Then
            strData = hlMain.AllText
        End If

        If strData = "" Then
            MessageBox.Show("Nothing to put in clipboard")
            Exit Sub
        End If
        Clipboard.SetText(strData)
    End Sub

    Private Sub mnuRemoveRegime_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemoveRegime.Click, tsmRegimeRemove.Click
        ' The regime list's own Remove Regime comes here too, so compare columns follow either way.
        ' That menu also opens with no regime loaded.
        If curRgmID = -1 Then
            Exit Sub
        End If

        Dim intCount As Integer
        ' The combo item is removed first, so the renumbering loop below works on already shifted
        ' items.
        cmbRegime.Items.RemoveAt(curRgmID)
        ' check if the removal will affect the compare regimes
        For intCount = 0 To cCompare.GetUpperBound(0)
            ' check if the regime is being removed
            If cCompare(intCount).RegID = curRgmID Then
                ' it needs to be removed
                cCompare(intCount).RegID = -1
            Else
                ' Entries after the removed regime shift down one place, so both their regime and
                ' economics indexes drop by one to stay aligned.
                If cCompare(intCount).RegID > curRgmID Then
                    ' need to move it along by one
                    cCompare(intCount).RegID -= 1
                    cCompare(intCount).EcoID -= 1
                End If
            End If
            ' The regime an early stand replacement replaces is renumbered the same way.
            If cCompare(intCount).eRegID = curRgmID Then cCompare(intCount).eRegID = -1 : cCompare(intCount).eEarlyStandReplacement = False
            If cCompare(intCount).eRegID > curRgmID Then cCompare(intCount).eRegID -= 1
        Next

        ' Remove the null regimes
        Dim intCounter As Integer = 0

        For intCount = 0 To cCompare.GetUpperBound(0)
            If cCompare(intCount).RegID = -1 Then
                intCounter += 1
            Else
                ' Compacts in place: each kept entry moves down by the number of removed entries
                ' before it. RegIDs [3, -1, 4] become [3, 4] with intCounter = 1.
                cCompare(intCount - intCounter) = cCompare(intCount)
            End If
        Next

        ' Redim
        ReDim Preserve cCompare(cCompare.GetUpperBound(0) - intCounter)

        ' Remove the regime from the list
        Dim tempID As Integer = curRgmID

        ' cycle thru the regimes move one down.
        For intCount = tempID To cRGM.GetUpperBound(0) - 1
            cRGM(intCount) = cRGM(intCount + 1)
            cECO(intCount) = cECO(intCount + 1)
            ' RemoveAt has already shifted the combo items, so the item now at intCount is
            ' renumbered to its new array index.
            CType(cmbRegime.Items(intCount), clsListItem).Key(intCount.ToString)
        Next

        ' redimension the array.
        ReDim Preserve cRGM(cRGM.GetUpperBound(0) - 1)
        ReDim Preserve cECO(cECO.GetUpperBound(0) - 1)

        If curRgmID > cRGM.GetUpperBound(0) Then
            curRgmID = cRGM.GetUpperBound(0)
        End If

        ' Compare columns have moved, so none stays selected.
        SelCompareID = -1
        SetCurRegime(curRgmID, True)
    End Sub

    Private Sub tsbRenameRegime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRenameRegime.Click, mnuRenameRegime.Click
        ' Ask for new regime name
        If curRgmID = -1 Then
            Exit Sub
        End If
        Dim strNewName As String
        strNewName = InputBox("Enter a new name for this regime", "Rename Regime", cRGM(curRgmID).filename)
        ' InputBox returns an empty string on cancel, so an empty name leaves the regime
        ' unchanged.
        If strNewName <> "" Then
            cRGM(curRgmID).filename = strNewName
            cECO(curEcoID).Header.Name = strNewName
            ' The key is the regime index, matching how the other combo items are keyed.
            Dim tempItem As New clsListItem(strNewName, curRgmID.ToString)
            ' update the combo box
            cmbRegime.Items(curRgmID) = tempItem

        End If
    End Sub

    Private Sub mnuShowIncIRR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowIncIRR.Click
        ShowIncIRR = mnuShowIncIRR.Checked
        UpdateTab(CType(tabsMain.SelectedIndex, ePage), False)

    End Sub

    Private Sub mnuShowCalendarYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowCalendarYear.Click
        ShowCalendarYear = mnuShowCalendarYear.Checked
        UpdateTab(CType(tabsMain.SelectedIndex, ePage), False)

    End Sub

    Private Sub mnuShowReinvestmentIRR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowReinvestmentIRR.Click
        ShowReinvestIRR = mnuShowReinvestmentIRR.Checked
        UpdateTab(CType(tabsMain.SelectedIndex, ePage), False)

    End Sub

    Private Sub tsmNewProject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmNewProject.Click
        NewProject()
    End Sub

    Private Sub mnuShowEarlyStandReplacement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowEarlyStandReplacement.Click
        ShowEarlyStandReplacementIRR = mnuShowEarlyStandReplacement.Checked
        UpdateTab(CType(tabsMain.SelectedIndex, ePage), False)

    End Sub

End Class
