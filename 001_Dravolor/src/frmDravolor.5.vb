' Drives a main form whose pages show one regime's project inputs, a Compare tab drawn into a
' picture box, and a Benefits tab with clickable hotspots, plus the menu state and printing around
' them. Shared state ties it together: cCompare holds up to five saved comparison runs,
' SelCompareID marks which one drives the input controls (-1 for none), and curRgmID, curEcoID and
' curDisID index the current regime, economics and discount entries. Clicks on the pictures are
' hit-tested against the column bounds and hotspot rectangles stored on each compare entry, or
' against the benefit hotspot picked by the last mouse move. Edits bump CompareChanges or
' ProjectChanges and then redraw through CompareToReport and ReportToPic.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class frmDravolor
  Inherits System.Windows.Forms.Form


  ''' <summary>
  ''' Fills the project fields from the economics and regime objects. A value of -1 on the economics
  ''' side means "not set", so the regime's value is shown in square brackets as the default. For
  ''' example, an economics slope of -1 with a regime slope of 12 displays "[12]". When a compare
  ''' column is selected, base year and OAF values come from that column instead of the economics
  ''' object.
  ''' </summary>
  Private Sub ShowProject(ByRef eco As modDRAVOLOR.clsEconomics, ByRef rgm As modDRAVOLOR.clsRegime)

    txtHeader.Text = rgm.Header
    txtDescription.Text = eco.cInfo.Description

    If eco.cLocation.Slope = -1 Then
      txtSlope.Text = "[" & rgm.cLocation.Slope.ToString & "]"
    Else
      txtSlope.Text = eco.cLocation.Slope.ToString
    End If

    If SelCompareID = -1 Then
      txtBaseYear.Text = eco.cInfo.AgeAtBaseYear.ToString
      If eco.cLocation.OAF1 = -1 Then
        ' The "0.00#" format always shows two decimals and at most three: 1.5 becomes "1.50" and
        ' 0.1234 becomes "0.123".
        txtOAF1.Text = "[" & rgm.cLocation.OAF1.ToString("0.00#") & "]"
      Else
        txtOAF1.Text = eco.cLocation.OAF1.ToString("0.00#")
      End If
      If eco.cLocation.OAF2 = -1 Then
        txtOAF2.Text = "[" & rgm.cLocation.OAF2.ToString("0.00#") & "]"
      Else
        txtOAF2.Text = eco.cLocation.OAF2.ToString("0.00#")
      End If
    Else
      ' A compare column stores -1 for an OAF that did not parse, so it shows the regime default
      ' in brackets just as the project view does.
      txtBaseYear.Text = cCompare(SelCompareID).iBaseYear.ToString
      If cCompare(SelCompareID).dOAF1 = -1 Then
        txtOAF1.Text = "[" & rgm.cLocation.OAF1.ToString("0.00#") & "]"
      Else
        txtOAF1.Text = cCompare(SelCompareID).dOAF1.ToString("0.00#")
      End If
      If cCompare(SelCompareID).dOAF2 = -1 Then
        txtOAF2.Text = "[" & rgm.cLocation.OAF2.ToString("0.00#") & "]"
      Else
        txtOAF2.Text = cCompare(SelCompareID).dOAF2.ToString("0.00#")
      End If
    End If

    ' Index 0 is the fallback entry, relabelled below with the regime's bracketed district. It
    ' stays selected when there is no district code or no item key matches "DistCode-RegCode".
    Dim index As Integer = 0
    If eco.cLocation.DistCode <> "" Then
      Dim districtregion As String = eco.cLocation.DistCode & "-" & eco.cLocation.RegCode
      For idx As Integer = 0 To cmbDistrict.Items.Count - 1
        If CType(Me.cmbDistrict.Items.Item(idx), modForm.clsListItem).Key = districtregion Then
          index = idx
          Exit For
        End If
      Next
    End If
    Me.cmbDistrict.SelectedIndex = index

    Dim sDis As String

    sDis = "???"
    ' Without a regime the default entry reads "[???]".
    If Not rgm Is Nothing Then
      Dim sCode As String = rgm.cLocation.DistCode
      Dim tblDis As modForm.clsTable = modForm.GetTable(-1, modForm.GetTableID(-1, "DISTRICTS"))
      ' The label is built as "column1 (code-column2)" from the DISTRICTS table row for the
      ' regime's district code.
      sDis = modForm.GetTableItem(tblDis, 0, sCode, 1, False) & " (" & sCode & "-" & modForm.GetTableItem(tblDis, 0, sCode, 2, False) & ")"
    End If
    With CType(cmbDistrict.Items(0), modForm.clsListItem)
      .Text("[" & sDis & "]")
      ' Writing the item back into Items(0) makes the combo box redraw it with the new text;
      ' changing the object alone would not refresh the list.
      cmbDistrict.Items(0) = CType(cmbDistrict.Items(0), modForm.clsListItem)
    End With

    Dim sBec As String
    sBec = "???"
    If Not rgm Is Nothing Then
      Dim tblbec As modForm.clsTable = modForm.GetTable(-1, modForm.GetTableID(-1, "BEC"))
      ' The BEC default label is "code (column1)" from the BEC table.
      sBec = rgm.cLocation.BecCode & " (" & modForm.GetTableItem(tblbec, 0, rgm.cLocation.BecCode, 1, False) & ")"
    End If
    With CType(cmbBEC.Items(0), modForm.clsListItem)
      .Text("[" & sBec & "]")
      cmbBEC.Items(0) = CType(cmbBEC.Items(0), modForm.clsListItem)
    End With

    index = 0
    ' Unlike districts, BEC items are keyed by the plain code, with no region suffix.
    If eco.cLocation.BecCode <> "" Then
      Dim Code As String = eco.cLocation.BecCode
      For idx As Integer = 0 To cmbBEC.Items.Count - 1
        If CType(cmbBEC.Items.Item(idx), modForm.clsListItem).Key = Code Then
          index = idx
          Exit For
        End If
      Next
    End If

    Me.cmbBEC.SelectedIndex = index

  End Sub

  ''' <summary>
  ''' Loads each named file from pathTemp through LoadRgmEco and adds a regime list item (file name,
  ''' new ID as key) for every load that returns a non-negative ID. Returns how many were added, so
  ''' 0 means nothing new appeared. The same ver variable is passed by reference for every file.
  ''' </summary>
  Private Function AddTempFiles(ByVal files() As String) As Integer
    Dim idx As Integer = 0

    Dim anID As Integer
    Dim ver As Integer = 0
    For i As Integer = 0 To files.GetUpperBound(0)
      anID = LoadRgmEco(pathTemp, files(i), ver)
      If anID >= 0 Then
        Me.cmbRegime.Items.Add(New modForm.clsListItem(files(i), anID.ToString("0")))
        idx += 1
      End If
    Next

    Return idx
  End Function

#Region "System Event Handlers"
  Private Sub watchTemp_Created(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles watchTemp.Created
    ' Only files ending in the second registered extension are picked up. The window is restored
    ' and raised so the user sees the new regime.
    If e.Name.EndsWith(ExtFileName(1)) Then

      If Me.WindowState = Windows.Forms.FormWindowState.Minimized Then
        Me.WindowState = Windows.Forms.FormWindowState.Normal
      End If
      Me.BringToFront()

      Dim files(0) As String
      files(0) = e.Name
      ' A successful load is the last item, so selecting Count - 1 switches to it.
      If AddTempFiles(files) > 0 Then Me.cmbRegime.SelectedIndex = Me.cmbRegime.Items.Count - 1
    End If
  End Sub
#End Region

#Region "Declerations"

  Private Sub tsbParentApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbParentApp.Click

    ' With no current regime, a fixed program under pathRoot is restored instead of the regime's
    ' own model.
    If curRgmID = -1 Then
      Call RestoreWindow({"wintipsy"}, pathRoot & "TIPSY\wintipsy.exe")
    Else
      Call RestoreWindow({cRGM(curRgmID).GYModelName}, cRGM(curRgmID).GYModelPath)
    End If

  End Sub

  ''' <summary>
  ''' Appends one item per cRGM entry, keyed by its array index. Existing items are not removed.
  ''' </summary>
  Friend Sub UpdateDropDown()
    With cmbRegime
      For idx As Integer = 0 To cRGM.GetUpperBound(0)
        .Items.Add(New modForm.clsListItem(cRGM(idx).filename, idx.ToString))
      Next
    End With

  End Sub

  Private Sub cmdCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompare.Click

    ' A regime, product and harvest age must all be chosen before a run can be captured.
    If cmbRegime.SelectedIndex = -1 OrElse cmbProducts.SelectedIndex = -1 OrElse cmbHarvAge.SelectedIndex = -1 Then Exit Sub ' do nothing

    ' GetUpperBound + 1 is the entry count. With five runs already stored, a sixth is refused.
    If cCompare.GetUpperBound(0) + 1 >= 5 Then
      Dim sMessage As String = "The Compare screen can only accommodate "
      Dim maxcompare As Integer = 5
      MessageBox.Show(sMessage & maxcompare.ToString & " runs at a time.  Please delete another one before adding this one.", "Max Compare Exceeded", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button1)
      Exit Sub
    End If


    ' On an empty array GetUpperBound is -1, so this ReDim makes a single slot at index 0.
    ReDim Preserve cCompare(cCompare.GetUpperBound(0) + 1)
    cCompare(cCompare.GetUpperBound(0)) = New clsCompare

    With cCompare(cCompare.GetUpperBound(0))

      .RegID = Me.cmbRegime.SelectedIndex
      ' Economics entries are indexed in step with regimes, so the same index is used for both.
      .EcoID = .RegID
      .ProductID = Me.cmbProducts.SelectedIndex

      ' Text in brackets such as "[0.85]" fails to parse and is stored as -1. The run then keeps
      ' following the regime default rather than fixing that number.
      If Double.TryParse(Me.txtOAF1.Text, .dOAF1) = False Then
        .dOAF1 = -1
      End If

      If Double.TryParse(Me.txtOAF2.Text, .dOAF2) = False Then
        .dOAF2 = -1
      End If

      If Integer.TryParse(Me.txtBaseYear.Text, .iBaseYear) = False Then
        ' An unparseable base year is stored as 0.
        .iBaseYear = 0
      End If

      ' Fills HarvMode, HarvAge and HarvRow on the new entry by reference from the selected
      ' harvest-age item.
      Call SetHarv(cmbHarvAge.SelectedItem, .HarvMode, .HarvAge, .HarvRow, .RegID, .EcoID)

      .DisID = Me.cmbDiscountAssumptions.SelectedIndex
    End With

    ' When already on the Compare tab, the comparison is recalculated and redrawn at once;
    ' otherwise the tab is only switched to.
    If Me.tabsMain.SelectedIndex = ePage.Compare Then
      Call calcCompare()
      Call CompareToReport(compareRows, compareCells, cCompare)
      Call ReportToPic(reptB, reptG, picCompare, cColor(GetColorID("ScreenColour")).C, ePage.Compare, hlMain)
    Else
      Me.tabsMain.SelectedTab = Me.tabCompare
    End If

    tabCompare.Select()

    CompareChanges += 1

  End Sub

  ''' <summary>
  ''' Turns a harvest-age list item into a mode, row and age. The key is matched against
  ''' sHarvAgeCode, and the position of the last match becomes the mode, so enum values must line up
  ''' with that array. With no match the mode is Manual and the key itself is the row number. For
  ''' example, key "37" gives row 37. Named modes look up their row in the economics entry's hrvAge.
  ''' </summary>
  Friend Sub SetHarv(ByVal LstItem As modForm.clsListItem, ByRef HarvMode As eHarvAgeMode, ByRef HarvAge As Double, ByRef HarvRow As Integer, ByVal RgmID As Integer, ByVal EcoID As Integer)
    Dim i As Integer

    HarvMode = eHarvAgeMode.Manual
    For i = 0 To sHarvAgeCode.GetUpperBound(0)
      If LstItem.Key = sHarvAgeCode(i) Then HarvMode = CType(i, eHarvAgeMode)
    Next

    Select Case HarvMode
      Case eHarvAgeMode.Manual

        HarvRow = Convert.ToInt32(LstItem.Key)
      Case Else
        HarvRow = cECO(EcoID).hrvAge(HarvMode)
    End Select
    ' The age is read from the regime's pre-OAF data at the chosen row.
    HarvAge = cRGM(RgmID).cEconDataPreOAF(HarvRow).YearSinceDisturbance

  End Sub

#Region "Compare Tab"

  ''' <summary>
  ''' Splits the picture into horizontal bands using coordinates divided by formScale. The header
  ''' band selects, closes or swaps columns. The existing-run band edits early stand replacement or
  ''' the base year. A click anywhere else clears the selection. Only a change of selection sets
  ''' Repaint, which resyncs the input controls below.
  ''' </summary>
  Private Sub picCompare_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCompare.MouseClick

    Dim Repaint As Integer = 0

    If e.Y > CompareHeaderTop \ formScale And e.Y < (CompareHeaderHeight + CompareHeaderTop) \ formScale Then
      ' A click left of the first column, or with no columns at all, leaves compare mode.
      If cCompare.GetUpperBound(0) < 0 OrElse e.X < cCompare(0).Left Then
        If SelCompareID <> -1 Then
          SelCompareID = -1
          Repaint = 1
        End If
      Else
        For i As Integer = 0 To cCompare.GetUpperBound(0)
          With cCompare(i)
            If e.X >= .Left AndAlso e.X <= .Right Then

              If e.X >= .HotSpotClose.Left AndAlso e.X <= .HotSpotClose.Right AndAlso e.Y >= .HotSpotClose.Top AndAlso e.Y <= .HotSpotClose.Bottom Then
                If SelCompareID = i Then SelCompareID = -1
                ' Shifts later entries one place left, moving the selection with them. For
                ' example, removing entry 1 while entry 3 is selected leaves entry 2 selected.
                ' Removing the selected entry clears the selection first.
                For jdx As Integer = i To cCompare.GetUpperBound(0) - 1
                  cCompare(jdx) = cCompare(jdx + 1)
                  If SelCompareID = jdx + 1 Then SelCompareID = jdx
                Next

                ' With one entry left, ReDim to -1 leaves an empty array.
                ReDim Preserve cCompare(cCompare.GetUpperBound(0) - 1)
                Call UpdateTab(ePage.Compare, False)
                Exit Sub
              ElseIf e.X >= .HotSpotSwitch.Left AndAlso e.X <= .HotSpotSwitch.Right AndAlso e.Y >= .HotSpotSwitch.Top AndAlso e.Y <= .HotSpotSwitch.Bottom Then
                ' Swapping changes the indices, so the selection is cleared instead of tracked.
                SelCompareID = -1
                Dim temp As clsCompare
                temp = cCompare(0)
                cCompare(0) = cCompare(i)
                cCompare(i) = temp
                Call UpdateTab(ePage.Compare, False)
                Exit Sub
              Else
                ' Clicking the selected column again deselects it.
                If SelCompareID = i Then
                  SelCompareID = -1
                Else
                  SelCompareID = i
                End If
                Repaint = 1
                Exit For
              End If
            End If
          End With
        Next
      End If

    ElseIf e.Y > CompareExistingTop \ formScale And e.Y <= CompareNonSenseTop \ formScale Then
      Dim existingID As Integer = -1
      For i As Integer = 0 To cCompare.GetUpperBound(0)
        With cCompare(i)
          If e.X >= .Left AndAlso e.X <= .Right Then
            existingID = i
            Exit For
          End If
        End With
      Next

      If existingID = -1 Then Exit Sub
      ' Above CompareBaseRowTop the band opens the early stand replacement dialog when that option
      ' is on. The dialog edits a Copy, so Cancel leaves the stored entry untouched.
      If ShowEarlyStandReplacementIRR AndAlso e.Y <= CompareBaseRowTop \ formScale Then
        If ShowEarlyStandReplacementIRR Then
          Dim frmEarlyStandReplacement As New frmEarlyStandReplacement

          frmEarlyStandReplacement.curComp = cCompare(existingID).Copy

          frmEarlyStandReplacement.ShowCur()
          If frmEarlyStandReplacement.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cCompare(existingID) = frmEarlyStandReplacement.curComp
            ' Without a replacement regime or product, the replacement is switched off on the
            ' accepted entry.
            If cCompare(existingID).eRegID = -1 Or cCompare(existingID).eProductID = -1 Then
              cCompare(existingID).eEarlyStandReplacement = False
            End If
            CompareChanges += 1
            UpdateTab(ePage.Compare, False)
          End If
          frmEarlyStandReplacement.Dispose()
          Exit Sub
        Else
          MessageBox.Show("Early Stand Replacement can be enabled from the Edit Menu.")
          Exit Sub
        End If
      End If

      ' Otherwise the click edits the run's base year. InputBox returns an empty string on Cancel,
      ' which leaves the value unchanged.
      Dim sNewBaseYear As String = InputBox("Enter the base year for regime: " & cRGM(cCompare(existingID).RegID).filename, "Edit Base Year", cCompare(existingID).iBaseYear.ToString("0"))
      If sNewBaseYear = "" Then Exit Sub
      If IsNumeric(sNewBaseYear) Then
        cCompare(existingID).iBaseYear = Convert.ToInt32(sNewBaseYear)
        CompareChanges += 1
        UpdateTab(ePage.Compare, False)
      Else
        MessageBox.Show("Invalid base year: " & sNewBaseYear)
      End If

    ElseIf SelCompareID <> -1 Then
      SelCompareID = -1
      Repaint = 1
    End If

    ' Puts the input combo boxes back in step with the selected column, or with the current
    ' project when none is selected. Each box is set only when its value differs from the current
    ' one. The orange panel marks compare-selection mode.
    If Repaint > 0 Then
      Dim selvalue As Integer = curRgmID
      Dim seldis As Integer = curDisID
      Dim selprod As Integer = cECO(curEcoID).curProductID
      Dim selharvrow As Integer = cECO(curEcoID).HarvRow
      Dim selharvmode As eHarvAgeMode = cECO(curEcoID).HarvMode

      If SelCompareID <> -1 Then
        selvalue = cCompare(SelCompareID).RegID
        seldis = cCompare(SelCompareID).DisID
        selprod = cCompare(SelCompareID).ProductID
        selharvrow = cCompare(SelCompareID).HarvRow
        selharvmode = cCompare(SelCompareID).HarvMode
        sptMain.Panel1.BackColor = lightorange
      Else
        sptMain.Panel1.BackColor = SystemColors.Control
      End If

      If selvalue <> curRgmID Then Me.cmbRegime.SelectedIndex = selvalue
      If seldis <> curDisID Then Me.cmbDiscountAssumptions.SelectedIndex = seldis
      If selprod <> cECO(curEcoID).curProductID Then Me.cmbProducts.SelectedIndex = selprod
      If selharvmode <> cECO(curEcoID).HarvMode Or selharvrow <> cECO(curEcoID).HarvRow Then
        ' Named harvest modes sit at list positions equal to their enum value. Manual rows follow,
        ' at the Manual value plus the row number.
        If selharvmode <> eHarvAgeMode.Manual Then
          Me.cmbHarvAge.SelectedIndex = selharvmode
        Else
          Me.cmbHarvAge.SelectedIndex = selharvmode + selharvrow
        End If
      End If
      Call CompareToReport(compareRows, compareCells, cCompare)
      Call ReportToPic(reptB, reptG, picCompare, cColor(GetColorID("ScreenColour")).C, ePage.Compare, hlMain)
    End If

  End Sub

  ''' <summary>
  ''' Mirrors the click bands to choose a cursor: a hand over a close spot or an existing-run
  ''' column, a west pan over a switch spot, and an up arrow over the rest of the header up to the
  ''' last column's right edge. The existing band here stops before CompareNonSenseTop, while the
  ''' click handler includes that row.
  ''' </summary>
  Private Sub picCompare_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCompare.MouseMove


    If e.Y > CompareHeaderTop \ formScale And e.Y < (CompareHeaderHeight + CompareHeaderTop) \ formScale Then
      For i As Integer = 0 To cCompare.GetUpperBound(0)
        With cCompare(i)
          If e.X >= .Left AndAlso e.X <= .Right Then
            If e.X >= .HotSpotClose.Left AndAlso e.X <= .HotSpotClose.Right AndAlso e.Y >= .HotSpotClose.Top AndAlso e.Y <= .HotSpotClose.Bottom Then
              picCompare.Cursor = Cursors.Hand
              Exit Sub
            ElseIf e.X >= .HotSpotSwitch.Left AndAlso e.X <= .HotSpotSwitch.Right AndAlso e.Y >= .HotSpotSwitch.Top AndAlso e.Y <= .HotSpotSwitch.Bottom Then
              picCompare.Cursor = Cursors.PanWest
              Exit Sub
            End If
          End If
        End With
      Next
      If cCompare.GetUpperBound(0) >= 0 AndAlso e.X <= cCompare(cCompare.GetUpperBound(0)).Right Then
        picCompare.Cursor = Cursors.UpArrow
        Exit Sub
      End If

    ElseIf e.Y > CompareExistingTop \ formScale And e.Y < CompareNonSenseTop \ formScale Then
      For i As Integer = 0 To cCompare.GetUpperBound(0)
        With cCompare(i)
          If e.X >= .Left AndAlso e.X <= .Right Then
            picCompare.Cursor = Cursors.Hand
            Exit Sub
          End If
        End With
      Next

    End If

    picCompare.Cursor = Cursors.Default
  End Sub
#End Region

#End Region

  Private Sub tsbPlotsy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPlotsy.Click

    ' Sends the current page index and the current regime, economics and discount objects.
    ToPlotsy(tabsMain.SelectedIndex, cRGM(curRgmID), cECO(curEcoID), cDIS(curDisID))

  End Sub

  Private Sub pnlForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlForm.Resize
    Call ResizeForm()
  End Sub


#Region "Benefits Tab Delegates"
  ''' <summary>
  ''' Acts on the hotspot chosen by the last MouseMove, so a click with no hotspot under the pointer
  ''' does nothing. SpecID -1 marks a product-wide adjustment; any other value is a species
  ''' override.
  ''' </summary>
  Private Sub picBenefits_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBenefits.MouseClick

    If curBenefitHotSpot = -1 Then Exit Sub

    With cBenefitHotSpot(curBenefitHotSpot)
      Dim sAdjustment As String
      If .SpecID = -1 Then 'product adjustment
        sAdjustment = InputBox("Enter the Adjustment Factor for " & cProductTypes(.ProdID).Name, "Adjustment Factor", cECO(curEcoID).ProductAdjustments(.ProdID).ToString)
        ' Any non-numeric answer, including the empty string from Cancel, resets the factor to 1.
        If IsNumeric(sAdjustment) Then
          cECO(curEcoID).ProductAdjustments(.ProdID) = Convert.ToDouble(sAdjustment)
        Else
          cECO(curEcoID).ProductAdjustments(.ProdID) = 1
        End If

        ' After either edit, products are recalculated, both change counters are bumped and the
        ' Benefits picture is redrawn.
        CalcProducts(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
        cECO(curEcoID).ChangesSinceLastSave += 1
        ProjectChanges += 1
        Call ReportToPic(reptB, reptG, picBenefits, cColor(GetColorID("ScreenColour")).C, ePage.Benefits, hlMain)

      Else 'species override
        Dim f As New frmProductOverride

        Dim currentvalue As Double = 0
        Dim sValue As String = cProductTypes(.ProdID).SubType(.SubTypeID).Value(.SpecID).ToString("0.00")
        ' When the product's value year differs from ProgramYear, that year followed by "$" is
        ' appended in parentheses to the displayed base value.
        If cProductTypes(.ProdID).ValueYear <> ProgramYear Then sValue &= "  (" & cProductTypes(.ProdID).ValueYear.ToString("0") & "$)"
        currentvalue = cECO(curEcoID).ProductOverrides(.SpecID, .ProdID, .SubTypeID)
        f.ShowProduct(cSpecies(.SpecID).name, cProductTypes(.ProdID).Name, cProductTypes(.ProdID).SubType(.SubTypeID).Name, cProductTypes(.ProdID).cCategory, currentvalue, sValue)
        If f.ShowDialog() = DialogResult.OK Then
          ' Zero is written first, so an empty or non-numeric rate on OK removes the override.
          cECO(curEcoID).ProductOverrides(.SpecID, .ProdID, .SubTypeID) = 0
          If f.txtRate.Text <> "" AndAlso IsNumeric(f.txtRate.Text) Then
            currentvalue = Convert.ToDouble(f.txtRate.Text)
            cECO(curEcoID).ProductOverrides(.SpecID, .ProdID, .SubTypeID) = currentvalue
          End If

          CalcProducts(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
          cECO(curEcoID).ChangesSinceLastSave += 1
          ProjectChanges += 1
          Call ReportToPic(reptB, reptG, picBenefits, cColor(GetColorID("ScreenColour")).C, ePage.Benefits, hlMain)
        End If
        f.Dispose()

      End If
    End With

  End Sub
  ''' <summary>
  ''' Records which benefit hotspot is under the pointer for the click handler. Comparisons are
  ''' strict, so points on a rectangle's edge do not count. The first matching hotspot wins; none
  ''' sets -1.
  ''' </summary>
  Private Sub picBenefits_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBenefits.MouseMove
    For i As Integer = 0 To cBenefitHotSpot.GetUpperBound(0)
      With cBenefitHotSpot(i).rect
        If e.X > .X AndAlso e.X < .Right AndAlso e.Y > .Y AndAlso e.Y < .Bottom Then

          curBenefitHotSpot = i
          picBenefits.Cursor = Cursors.Hand
          Exit Sub
        End If
      End With
    Next

    curBenefitHotSpot = -1
    picBenefits.Cursor = Cursors.Default
  End Sub
#End Region

#Region "Tab Delegates Section"

  ''' <summary>
  ''' Hovering over a page or its picture selects that page's control.
  ''' </summary>
  Private Sub Benefits_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabBenefits.MouseEnter, picBenefits.MouseEnter
    tabBenefits.Select()
  End Sub

  Private Sub Sensitivity_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabSensitivity.MouseEnter, picSensitivity.MouseEnter
    tabSensitivity.Select()
  End Sub

  Private Sub Compare_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabCompare.MouseEnter, picCompare.MouseEnter
    tabCompare.Select()
  End Sub

  Private Sub Report_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabReport.MouseEnter, picReport.MouseEnter
    tabReport.Select()
  End Sub

  Private Sub Results_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabResults.MouseEnter, picResults.MouseEnter
    tabResults.Select()
  End Sub

#End Region

  Private Sub tsbPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPage.Click

    ' Page setup edits prnTable, the same document used by printing and preview.
    diaPageSetup.Document = prnTable
    diaPageSetup.ShowDialog()
  End Sub

#Region "Menu State Section"
  ''' <summary>
  ''' Enables menu and toolbar items for the given page and the current selections.
  ''' </summary>
  Private Sub UpdateMenus(ByVal PageIndex As ePage)

    Dim bMenuState As Boolean = True

    ' The Project and Costs pages have no report, so print, preview, copy and select-all
    ' are turned off there.
    Select Case PageIndex
      Case ePage.Project, ePage.Costs
        bMenuState = False
    End Select

    Me.tsbPrint.Enabled = bMenuState
    Me.mnuPrint.Enabled = bMenuState
    Me.mncReportPrint.Enabled = bMenuState
    Me.tsbPrintPreview.Enabled = bMenuState
    Me.mnuPreview.Enabled = bMenuState
    Me.mncReportPreview.Enabled = bMenuState
    Me.tsbCopyReport.Enabled = bMenuState
    Me.mnuCopyReport.Enabled = bMenuState
    Me.mnuSelectAll.Enabled = bMenuState

    ' Renaming needs a current regime.
    Me.tsbRenameRegime.Enabled = curRgmID <> -1
    Me.mnuRenameRegime.Enabled = curRgmID <> -1

    ' Removing or saving discount assumptions needs a current set that is marked Editable.
    Dim DiscountAssumptionsActive As Boolean = curDisID <> -1 AndAlso cDIS(curDisID).Editable
    Me.tsmDiscountAssumptionsRemove.Enabled = DiscountAssumptionsActive
    Me.tsmDiscountAssumptionsSave.Enabled = DiscountAssumptionsActive

    ' Having no economics entries disables saving and export and hides the tab pages.
    Dim bRgmsExist As Boolean = cECO.GetUpperBound(0) >= 0
    Me.tsbSave.Enabled = bRgmsExist
    Me.mnuSave.Enabled = bRgmsExist
    Me.mnuSaveAs.Enabled = bRgmsExist
    Me.mnuRemoveRegime.Enabled = bRgmsExist
    Me.mnuExportRegime.Enabled = bRgmsExist
    Me.mnuImportRegime.Enabled = True
    Me.tabsMain.Visible = bRgmsExist
    Me.mnuUnlockRegimeVars.Enabled = PageIndex = ePage.Project And bRgmsExist

    'Plotsy
    Me.tsbPlotsy.Enabled = PageIndex = ePage.Results Or PageIndex = ePage.Sensitivity

    'Parent App
    Me.tsbParentApp.Enabled = True
  End Sub
#End Region

  ''' <summary>
  ''' Regenerates the report first when repType does not match the visible page, so the printout
  ''' matches the page on screen. Results and Sensitivity print landscape; the other report pages
  ''' print portrait.
  ''' </summary>
  Private Sub Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrint.Click, tsbPrint.Click, mncReportPrint.Click

    If tabsMain.SelectedIndex <> repType Then _
      CreateReportByPage(CType(tabsMain.SelectedIndex, ePage), False)

    Select Case CType(tabsMain.SelectedIndex, ePage)
      Case ePage.Benefits
        ' Document names join the selected regime's text with the page name; Compare spans several
        ' regimes, so it is named on its own.
        prnTable.DocumentName = cmbRegime.SelectedItem.ToString & " - " & "Benefits"
      Case ePage.Results
        prnTable.DocumentName = cmbRegime.SelectedItem.ToString & " - " & "Results"
      Case ePage.Sensitivity
        prnTable.DocumentName = cmbRegime.SelectedItem.ToString & " - " & "Sensitivity"
      Case ePage.Report
        prnTable.DocumentName = cmbRegime.SelectedItem.ToString & " - " & "Report"
      Case ePage.Compare
        prnTable.DocumentName = "Compare"
      Case Else
        MessageBox.Show("")
        Exit Sub
    End Select

    'Set Landscape on or off
    If diaPrint.ShowDialog() = Windows.Forms.DialogResult.OK Then
      Select Case CType(tabsMain.SelectedIndex, ePage)
        Case ePage.Results, ePage.Sensitivity
          prnTable.DefaultPageSettings.Landscape = True
        Case ePage.Benefits, ePage.Report, ePage.Compare
          prnTable.DefaultPageSettings.Landscape = False
      End Select

      'print it
      Select Case CType(tabsMain.SelectedIndex, ePage)
        Case ePage.Benefits, ePage.Results, ePage.Sensitivity, ePage.Report, ePage.Compare
          prnTable.Print()
      End Select
    End If
  End Sub
  ''' <summary>
  ''' Builds the same report and page settings as printing, then shows them in a preview window. The
  ''' window's saved layout is loaded before it opens and saved after it closes.
  ''' </summary>
  Private Sub PrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPreview.Click, tsbPrintPreview.Click, mncReportPreview.Click
    Dim frmPP As New System.Windows.Forms.PrintPreviewDialog

    frmPP.Icon = Me.Icon

    If tabsMain.SelectedIndex <> repType Then _
      CreateReportByPage(CType(tabsMain.SelectedIndex, ePage), False)

    Select Case CType(tabsMain.SelectedIndex, ePage)
      Case ePage.Results, ePage.Sensitivity
        prnTable.DefaultPageSettings.Landscape = True
      Case ePage.Benefits, ePage.Report, ePage.Compare
        prnTable.DefaultPageSettings.Landscape = False
    End Select

    Select Case CType(tabsMain.SelectedIndex, ePage)

      Case ePage.Benefits
        prnTable.DocumentName = cmbRegime.SelectedItem.ToString & " - " & "Benefits"
      Case ePage.Results
        prnTable.DocumentName = cmbRegime.SelectedItem.ToString & " - " & "Results"
      Case ePage.Sensitivity
        prnTable.DocumentName = cmbRegime.SelectedItem.ToString & " - " & "Sensitivity"
      Case ePage.Report
        prnTable.DocumentName = cmbRegime.SelectedItem.ToString & " - " & "Report"
      Case ePage.Compare
        prnTable.DocumentName = "Compare"
    End Select

    Select Case CType(tabsMain.SelectedIndex, ePage)
      Case ePage.Benefits, ePage.Results, ePage.Sensitivity, ePage.Report, ePage.Compare
        frmPP.Document = prnTable
    End Select

    'Load Setting for the printer stuff
    cWindowPP.Load(frmPP)

    frmPP.Text = "Print Preview"
    frmPP.ShowDialog()

    'Save Setting for the Printer Previewing
    cWindowPP.Save(frmPP)

    frmPP.Dispose()
  End Sub

End Class
