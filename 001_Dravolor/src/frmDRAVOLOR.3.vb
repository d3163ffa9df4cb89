Imports Dravolor.modDRAVOLOR
Imports Dravolor.modReport
Imports Dravolor.modMath
Imports Dravolor.modItteration
Imports Dravolor.modRegime
Imports Dravolor.modForm
Imports Dravolor.modUser
Imports Dravolor.modHighlight
Imports Dravolor.modPrinting
Imports Dravolor.modSensitivity
Imports Dravolor.modConvert
Imports Dravolor.modMetric
Imports Dravolor.modActivity
Imports Dravolor.modTemplate
Imports System.IO
Imports System.Math

Partial Public Class frmDravolor
    Inherits System.Windows.Forms.Form


#Region " Generic Functions "

#Region "Events"

    Private Sub ResizeForm()
        If gPanel IsNot Nothing Then
            gPanel.Dispose()
            ' The Graphics tied to the panel is recreated after a resize (under Mono it keeps the
            ' size it was made at), and the scroll range is recomputed from the height of the
            ' composed bitmap once there is one.
            gPanel = System.Drawing.Graphics.FromHwnd(Me.pnlForm.Handle)
            If bComp IsNot Nothing Then SetupScroll(vscAll, pnlForm, bComp.Height)
            Me.pnlForm.Invalidate()
        End If
    End Sub

    Private Sub pnlForm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles pnlForm.MouseEnter

        ' Focus moves to the panel so it receives wheel events, but not while an input is being
        ' edited, since that would take focus from the edit control.
        If edtInputDetails Is Nothing Then
            Me.pnlForm.Select()
        End If

    End Sub

    Private Sub pnlForm_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles pnlForm.MouseWheel

        Dim curPos As Integer

        ' Delta is positive when the wheel turns away from the user, so subtracting it scrolls up.
        ' One notch is usually 120, which moves the view by 120 pixels.
        curPos = VertScrollPos - e.Delta

        curPos = Max(vscAll.Minimum, curPos)
        curPos = Min(vscAll.Maximum - vscAll.LargeChange, curPos)

        ' Min can give a value below Minimum when the content is shorter than one page, and
        ' setting Value below Minimum throws, so the lower bound is applied again.
        If curPos < vscAll.Minimum Then curPos = vscAll.Minimum
        vscAll.Value = curPos

    End Sub

    Private Sub pnlForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles pnlForm.MouseMove

        Dim id As Integer

        ' YIndex maps each content row (panel y plus scroll) to an activity. A positive entry n is
        ' the body of activity n-1, a negative entry -n is its header, and zero is empty space.
        ' Rows past its end are ignored here.
        If e.Y + VertScrollPos <= YIndex.GetUpperBound(0) Then

            id = YIndex(e.Y + VertScrollPos)

            'over a form header
            If id < 0 Then
                ' Header entries are stored negated and offset by one, so an entry of -3 refers to
                ' activity 2.
                id = Abs(id) - 1

                'row of the check box
                If e.Y + VertScrollPos >= rectChkBox.Y + cActTemp(id).curOffsetHeader.Y AndAlso _
                    e.Y + VertScrollPos <= rectChkBox.Bottom + cActTemp(id).curOffsetHeader.Y Then

                    'More button
                    If e.X >= rectMore.X AndAlso e.X <= rectMore.Right Then
                        If cActTemp(id).Collapsible OrElse cActTemp(id).ExpandableID > -1 Then
                            If overType <> 2 Then
                                overType = 2
                                tabCost.Cursor = Cursors.Hand
                            End If
                            Exit Sub
                        End If
                    End If

                    'Check box
                    If e.X >= rectChkBox.X AndAlso e.X <= rectChkBox.Right Then
                        If cActTemp(id).Locked Then
                            If overType <> 3 Then
                                overType = 3
                                tabCost.Cursor = Cursors.No
                            End If
                        Else
                            If overType <> 2 Then
                                overType = 2
                                tabCost.Cursor = Cursors.Hand
                            End If
                        End If
                        Exit Sub
                    End If
                End If

                If cActTemp(id).curActivityOn > 0 Then

                    'Help button
                    If e.Y + VertScrollPos >= rectHelp.Y + cActTemp(id).curOffsetHeader.Y AndAlso _
                        e.Y + VertScrollPos <= rectHelp.Bottom + cActTemp(id).curOffsetHeader.Y AndAlso _
                        e.X >= rectHelp.X AndAlso e.X <= rectHelp.Right Then

                        If overType <> 1 Then
                            overType = 1
                            tabCost.Cursor = Cursors.Help
                        End If
                        Exit Sub
                    End If

                    'Expand button
                    If e.Y + VertScrollPos >= rectExpand.Y + cActTemp(id).curOffsetHeader.Y AndAlso _
                        e.Y + VertScrollPos <= rectExpand.Bottom + cActTemp(id).curOffsetHeader.Y AndAlso _
                        e.X >= rectExpand.X AndAlso e.X <= rectExpand.Right Then

                        If overType <> 2 Then
                            overType = 2
                            tabCost.Cursor = Cursors.Hand
                        End If
                        Exit Sub
                    End If

                    'Show formula button
                    If cActTemp(id).ShowMore > 0 AndAlso _
                        cForm(cActTemp(id).FormID).cSect(cActTemp(id).curMethodSection).MethodFactor <> -1 AndAlso _
                        e.Y + VertScrollPos >= rectFormula.Y + cActTemp(id).curOffsetHeader.Y AndAlso _
                        e.Y + VertScrollPos <= rectFormula.Bottom + cActTemp(id).curOffsetHeader.Y AndAlso _
                        e.X >= rectFormula.X AndAlso e.X <= rectFormula.Right Then

                        If overType <> 2 Then
                            overType = 2
                            tabCost.Cursor = Cursors.Hand
                        End If
                        Exit Sub
                    End If
                End If
            End If

            'not over any button
            If overType <> 0 Then
                overType = 0
                tabCost.Cursor = Cursors.Default
            End If
        End If

    End Sub

    Private Sub pnlForm_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles pnlForm.MouseClick

        Dim x, y As Integer
        Dim clsDetailHold As clsDetailInput

        'click point
        x = e.X + HorzScrollPos
        y = e.Y + VertScrollPos

        'Create a copy of edtInputDetails
        clsDetailHold = edtInputDetails

        'Finish any editing
        FinishEdit(False, txtEdit, lstEdit, pnlForm)

        ' The input being edited before the click was saved above. After ClickForm, if
        ' edtInputDetails is still that same object, the click chose no new input, so it is
        ' cleared rather than reopening the editor FinishEdit just closed. curActivityID stays -1
        ' when the click lands on no form, as below the last activity.
        curActivityID = -1
        If y > YIndex.GetUpperBound(0) Then Exit Sub

        'clicked on a form
        If YIndex(y) > 0 Then

            'get info
            curActivityID = YIndex(y) - 1
            ' A body click uses the activity's form and current method section. The offsets make
            ' the click point relative to that form.
            curFormID = cActTemp(curActivityID).FormID
            curSectionID = cActTemp(curActivityID).curMethodSection
            formXoffset = cActTemp(curActivityID).curOffsetForm.X
            formYoffset = cActTemp(curActivityID).curOffsetForm.Y

            'process click
            ClickForm(cRGM(curRgmID), curFormID, curSectionID, _
                      x - formXoffset, _
                      y - formYoffset, _
                      e.Button, pnlForm)

            'If points to the same location then clear second copy
            If clsDetailHold Is edtInputDetails Then edtInputDetails = Nothing

            'Start edit if required
            If Not (edtInputDetails Is Nothing) Then StartEdit(True, txtEdit, lstEdit, pnlForm)

            'clicked on a form header
        ElseIf YIndex(y) < 0 Then

            'get info
            curActivityID = Abs(YIndex(y)) - 1
            ' A header click uses FormHeaderID with section 0 and the header offset, so ClickForm
            ' gets coordinates relative to the header.
            curFormID = cActTemp(curActivityID).FormHeaderID
            curSectionID = 0
            formXoffset = cActTemp(curActivityID).curOffsetHeader.X
            formYoffset = cActTemp(curActivityID).curOffsetHeader.Y

            'Help button
            If x >= rectHelp.X AndAlso x <= rectHelp.Right AndAlso _
                e.Y + VertScrollPos >= rectHelp.Y + formYoffset AndAlso _
                e.Y + VertScrollPos <= rectHelp.Bottom + formYoffset Then

                'click is definitely in Help button region
                If cActTemp(curActivityID).curActivityOn = 1 Then
                    ' Header buttons act only when curActivityOn is 1. Otherwise the click does
                    ' nothing.
                    ShowHelp(curActivityID)
                    Exit Sub
                End If

                'Expand button
            ElseIf x >= rectExpand.X AndAlso x <= rectExpand.Right AndAlso _
                e.Y + VertScrollPos >= rectExpand.Y + formYoffset AndAlso _
                e.Y + VertScrollPos <= rectExpand.Bottom + formYoffset Then

                'click is definitely in Expand button region
                If cActTemp(curActivityID).curActivityOn = 1 Then

                    'toggle
                    If cActTemp(curActivityID).ExpandLevel = 0 Then
                        ' The Expand button toggles between levels 0 and 1. From level 2 (formula
                        ' shown) it goes back to 0.
                        cActTemp(curActivityID).ExpandLevel = 1
                    Else
                        cActTemp(curActivityID).ExpandLevel = 0
                    End If

                    'now refresh costs
                    DrawCosts(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
                    Me.pnlForm.Refresh()

                    'Exit this sub
                    Exit Sub
                End If

                '(Show formula button)
            ElseIf x >= rectFormula.X AndAlso x <= rectFormula.Right AndAlso _
                e.Y + VertScrollPos >= rectFormula.Y + formYoffset AndAlso _
                e.Y + VertScrollPos <= rectFormula.Bottom + formYoffset Then

                'click is definitely in formula button region
                If cForm(cActTemp(curActivityID).FormID).cSect(cActTemp(curActivityID).curMethodSection).MethodFactor <> -1 AndAlso _
                                   cActTemp(curActivityID).curActivityOn = 1 AndAlso _
                                   cActTemp(curActivityID).ShowMore > 0 Then

                    'toggle
                    If cActTemp(curActivityID).ExpandLevel = 2 Then
                        ' The formula button toggles between 2 and 1, so level 2 is only reached
                        ' from here.
                        cActTemp(curActivityID).ExpandLevel = 1
                    Else
                        cActTemp(curActivityID).ExpandLevel = 2
                    End If

                    'now refresh costs
                    DrawCosts(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
                    Me.pnlForm.Refresh()

                    'Exit this sub
                    Exit Sub
                End If

            ElseIf x >= rectMore.X AndAlso x <= rectMore.Right AndAlso _
                e.Y + VertScrollPos >= rectMore.Y + formYoffset AndAlso _
                e.Y + VertScrollPos <= rectMore.Bottom + formYoffset Then

                'If the header is a collapsible parent of a collapsable child, then toggle the child
                If cActTemp(curActivityID).ExpandableID > -1 Then

                    'set collapsed to un-checked
                    AddUserValue(cECO(curEcoID), _
                                 cActTemp(cActTemp(curActivityID).ExpandableID).gidActOn, _
                                 "SHOW", "SHOW")

                    'now refresh costs
                    DrawCosts(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
                    Me.pnlForm.Refresh()
                End If

                'if the header is collapsible then collapse
                If cActTemp(curActivityID).Collapsible Then
                    ' When this header is also the parent of an expandable child, the child was
                    ' already set to SHOW above. Both changes then happen in one click, and costs
                    ' are drawn twice.
                    AddUserValue(cECO(curEcoID), _
                                 cActTemp(curActivityID).gidActOn, _
                                 "HIDE", "HIDE")

                    'now refresh costs
                    DrawCosts(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
                    Me.pnlForm.Refresh()

                    'Exit this sub
                    Exit Sub
                End If

            Else

                'process click on form
                ClickForm(cRGM(curRgmID), curFormID, curSectionID, _
                          x - formXoffset, _
                          y - formYoffset, _
                          e.Button, pnlForm)

                'If points to the same location then clear second copy
                If clsDetailHold Is edtInputDetails Then edtInputDetails = Nothing

                'Start edit if required
                If Not (edtInputDetails Is Nothing) Then StartEdit(True, txtEdit, lstEdit, pnlForm)

            End If

        End If

    End Sub

#End Region

#Region "Tips"

    Private Sub tabCost_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlForm.Paint
        ' The panel is painted from the prebuilt bitmap bComp at the current scroll offsets. The
        ' hit tests above use the same offsets.
        DrawRegion(pnlForm.Bounds, HorzScrollPos, VertScrollPos, bComp)
    End Sub
#End Region

#End Region

#Region " CostTab "

    Private Sub UpdateTab(ByVal PageIndex As ePage, Optional ByVal AgeOnly As Boolean = False)

        'change tab.. so finish inputs
        FinishEdit(False, txtEdit, lstEdit, pnlForm)
        ' Any open edit is committed before the menus and reports are rebuilt for the new page.
        UpdateMenus(PageIndex)

        ' With no eco or regime loaded, only the Project page is allowed, so the tab is forced
        ' back to index 0.
        If ((curEcoID = -1 Or curRgmID = -1) And (PageIndex <> ePage.Project)) Then
            tabsMain.SelectedIndex = 0 'default to 0
            MessageBox.Show("A file must be loaded before you can view any other tabs.", _
                            "No File to View", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation, _
                            MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        'updates results report and stats associated with checkbox
        'also updates costs if required
        '- Only calc cost if the age has changed (can't calc unless we know age after all as age is used as linking parameter)
        CreateReportByPage(PageIndex, AgeOnly)

        ' CreateReportByPage has already built the data for this page, so these cases only draw.
        ' With AgeOnly set, Results and Sensitivity keep their previous pictures.
        Select Case PageIndex

            'Project
            Case ePage.Project
                If Not curRgmID = -1 Then
                    ShowProject(cECO(curEcoID), cRGM(curRgmID))
                End If

            'Costs
            Case ePage.Costs
                DrawCosts(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
                pnlForm.Refresh()

                'Benefits
            Case ePage.Benefits
                ReportToPic(modDRAVOLOR.reptB, modDRAVOLOR.reptG, _
                                      picBenefits, cColor(GetColorID("ScreenColour")).C, ePage.Benefits, hlMain)

                'Report
            Case ePage.Report
                ReportToPic(modDRAVOLOR.reptB, modDRAVOLOR.reptG, _
                                      picReport, cColor(GetColorID("ScreenColour")).C, ePage.Report, hlMain)

                'Results
            Case ePage.Results
                If Not AgeOnly Then

                    'updates results report and stats associated with checkbox
                    'also updates costs if required
                    '- Only calc cost if the age has changed (can't calc unless we know age after all as age is used as linking parameter)
                    ReportToPic(modDRAVOLOR.reptB, modDRAVOLOR.reptG, picResults, _
                                          cColor(GetColorID("ScreenColour")).C, ePage.Results, hlMain)

                End If

            Case ePage.Sensitivity
                If Not AgeOnly Then
                    ReportToPic(modDRAVOLOR.reptB, modDRAVOLOR.reptG, picSensitivity, _
                                          cColor(GetColorID("ScreenColour")).C, ePage.Sensitivity, hlMain)

                End If

            Case ePage.Compare
                ReportToPic(modDRAVOLOR.reptB, modDRAVOLOR.reptG, picCompare, _
                                      cColor(GetColorID("ScreenColour")).C, ePage.Compare, hlMain)
        End Select

        'Update the InGrid background color
        If PageIndex = ePage.Compare Or (PageIndex = ePage.Project AndAlso Not _
            SelCompareID = -1) Then

            ' The orange fields mark comparison mode: the Compare page, or the Project page while
            ' a comparison is selected (SelCompareID not -1).
            sptMain.Panel1.BackColor = lightorange
            txtOAF1.BackColor = lightorange
            txtOAF2.BackColor = lightorange
            txtBaseYear.BackColor = lightorange
            txtSlope.BackColor = lightorange
        Else
            sptMain.Panel1.BackColor = SystemColors.Control
            txtOAF1.BackColor = SystemColors.Window
            txtOAF2.BackColor = SystemColors.Window
            txtBaseYear.BackColor = SystemColors.Window
            txtSlope.BackColor = SystemColors.Window
        End If

    End Sub

#End Region

#Region " Regime Data "

#Region " updated "

    Private Sub CreateReportByPage(ByVal PageIndex As ePage, Optional ByVal AgeOnly As Boolean = False)
        'This updates the costs and results tab if they change the age (Results are reset)   Also Updates the stats when changes are made
        'just intended to clean up mistakes 
        Dim ResultsCalc As Boolean
        ResultsCalc = False

        If curEcoID <> -1 Then
            ' HarvRow -1 means there is no harvest row, so nothing is calculated and repType is
            ' left unchanged.
            If Not cECO(curEcoID).HarvRow = -1 Then


                'update OAF
                UpdateOAFs(cECO(curEcoID), cRGM(curRgmID))
                'V-Harvest age (Base Year) Calc.
                If cECO(curEcoID).HarvMode = eHarvAgeMode.Manual Then
                    ' Manual mode keeps the entered age, so neither results nor the row lookup
                    ' run.
                    lblHarvUnit.Text = "yrs"
                Else
                    'v- because new model always calcs results
                    If Not AgeOnly Then
                        'Basically always need results tab
                        CalcResults(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID), PageIndex = ePage.Results)

                        ' ResultsCalc stops the Results case below from calculating again, since
                        ' that call already received True for the Results page.
                        ResultsCalc = True
                    End If


                    'This sets the harvesting age (entering the Vscroll value)
                    cECO(curEcoID).HarvRow = HarvAgeToRowID(cECO(curEcoID), cRGM(curRgmID))
                    ' HarvRow is looked up again after results are calculated. If it comes back
                    ' -1, the label keeps its previous text.
                    If Not cECO(curEcoID).HarvRow = -1 Then
                        lblHarvUnit.Text = "= " & cRGM(curRgmID).cEconData(cECO(curEcoID).HarvRow).YearSinceDisturbance.ToString("0") & " yrs"
                    End If
                End If

                Select Case PageIndex

                    'Benefits
                    Case ePage.Benefits
                        CalcProducts(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))

                    Case ePage.Report
                        CalcReport(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))

                        'Results
                    Case ePage.Results
                        If Not AgeOnly Then
                            If Not ResultsCalc Then
                                CalcResults(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID), True)
                            End If
                        End If

                        'Sensitivity
                    Case ePage.Sensitivity
                        If Not AgeOnly Then
                            CalcSensitivity(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
                            ShowSensitivity(curSensitivitymode)
                        End If

                        'Compare
                    Case ePage.Compare
                        calcCompare()
                        CompareToReport(compareRows, compareCells, cCompare)

                End Select

                ' repType records which page the current report was built for.
                repType = PageIndex
            End If
        End If
    End Sub

#End Region

    Friend Sub ShowHelp()
        'Don't show the form until everything is ready!!
        If fHelp Is Nothing Then
            ' The help form is created once and set up before its first Show. Later calls reuse
            ' it.
            fHelp = New frmHelp
            SetupHelp()
        End If
        fHelp.Show()
    End Sub

    Friend Sub ShowHelp(ByVal ActID As Integer)
        'Bring up (or select) the help page of the activity

        ShowHelp()

        'find super-parent ID
        Do While cActTemp(ActID).DuplicateID > 1
            ' This walks back until it reaches an activity whose DuplicateID is 1 or less, so
            ' duplicates must sit directly after their first copy. For example, with DuplicateIDs
            ' 1, 2 and 3 at indices 4 to 6, a click on 6 moves to 4.
            ActID = ActID - 1
        Loop

        'remember: show clicked page.. not top page
        For i As Integer = 0 To cHelp.GetUpperBound(0)
            If cHelp(i).eHelpType = eHelpType.Activity Then
                If cHelp(i).FormID = cActTemp(ActID).FormID Then


                    ' The first Activity help entry with a matching FormID wins. If none matches,
                    ' the help window keeps its current page.
                    fHelp.tvwContents.SelectedNode = cHelp(i).nod

                    'selecting the node will automatically display the correct page...
                    'we don't need to filter on master or slave because we always want to display
                    'the page that the user clicked on.

                    Exit For
                End If
            End If
        Next

        'bring to front
        fHelp.BringToFront()
    End Sub

    Friend Sub ShowHelp(ByVal filename As String)
        'Bring up (or select) the help page of the given file

        ShowHelp()

        'remember: show clicked page.. not top page
        For i As Integer = 0 To cHelp.GetUpperBound(0)
            ' File names are compared ignoring case.
            If String.Compare(cHelp(i).File, filename, True) = 0 Then
                fHelp.tvwContents.SelectedNode = cHelp(i).nod
                Exit For
            End If
        Next

        'bring to front
        fHelp.BringToFront()
    End Sub

    Private Sub tsbHelpInternal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHelpInternal.Click
        'shows internal help

        'Don't show the form until everything is ready!!
        ShowHelp()

        'remember: show clicked page.. not top page
        For i As Integer = 0 To cHelp.GetUpperBound(0)
            ' The first help entry whose TabID equals the selected tab index is shown.
            If cHelp(i).TabID = tabsMain.SelectedIndex Then
                fHelp.tvwContents.SelectedNode = cHelp(i).nod
                Exit For
            End If
        Next
        fHelp.BringToFront()
    End Sub
    Private Sub Help_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelp.Click, tsbHelp.Click

        Dim fn As String = ""
        Dim msg As String

        Select Case CType(tabsMain.SelectedIndex, ePage)
            Case ePage.Project : fn = "Regime_Tab.htm"
            Case ePage.Costs : fn = "Costs_Tab\Costs_Tab.htm"
            Case ePage.Benefits : fn = "Benefits_Tab\Benefits_Tab.htm"
            Case ePage.Report : fn = "Report_Tab.htm"
            Case ePage.Results : fn = "Results_Tab.htm"
            Case ePage.Sensitivity : fn = "Sensitivity_Analysis_Tab.htm"
            Case ePage.Compare : fn = "Compare_Tab\Compare_Tab.htm"
            Case Else : fn = "Getting_Started\Main_Screen.htm"
        End Select

        ' The topic names are paths inside the help file. A missing file produces a message
        ' instead of a call to Help.ShowHelp.
        If File.Exists(chmDravolor) Then
            Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, fn)
        Else
            'Issue warning that file does not exists...
            msg = "Help file not found: " & chmDravolor
            MessageBox.Show(msg, _
                            "Help File Missing", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Stop, _
                            MessageBoxDefaultButton.Button1)
        End If

    End Sub

    Private Sub BatchMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBatch.Click, tsbBatch.Click

        'Bring up (or select) the spreadsheet
        If fBatch Is Nothing Then
            ' A single batch window is reused across clicks.
            fBatch = New frmBatch
        End If
        fBatch.Show()

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        'Bring up (or select) the about page
        Dim fAbout As New frmAbout
        fAbout.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        fAbout.Dispose()
    End Sub

    Private Sub vscAll_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vscAll.ValueChanged
        If vscAll.Enabled Then
            ' VertScrollPos is shared by painting and hit testing, and it changes only while the
            ' scroll bar is enabled.
            VertScrollPos = vscAll.Value
            pnlForm.Refresh()
        End If
    End Sub

    Private Sub lstEdit_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
          Handles lstEdit.MouseClick
        FinishEdit(False, txtEdit, lstEdit, pnlForm)
    End Sub

    Private Sub txtEdit_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEdit.KeyPress
        Select Case e.KeyChar
            Case ChrW(Keys.Enter)
                FinishEdit(False, txtEdit, lstEdit, pnlForm)
        End Select
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Dim proceed As Boolean = True

        'Used for all stop key strokes from being sent to window
        ' - Prevents HOME from setting Scroll Bar to that location
        ' - Prevents PgDn from setting Scroll Bar to that location
        ' - Prevents UP/DN from setting Scroll Bar to that location
        ' - Prevents Enter from setting Scroll Bar to that location

        'Using lstEdit control
        If txtEdit.Visible Or lstEdit.Visible Or pnlForm.Visible Then
            ' Returning True consumes the key so it never reaches the scroll bar. Setting proceed
            ' to False passes the key on to the base handler.
            Select Case keyData

                ' Home restarts editing at the first input.
                Case Keys.Home
                    'Clear current input
                    FinishEdit(False, txtEdit, lstEdit, pnlForm)

                    'Set the active input to input 0
                    edtInputID = 0

                    'Start the edit function again
                    StartEdit(False, txtEdit, lstEdit, pnlForm)

                ' F1 is passed on so the help key still works.
                Case Keys.F1
                    'Let the help key through
                    proceed = False

                Case Keys.Enter, Keys.Tab, Keys.Down
                    'Clear current input
                    FinishEdit(False, txtEdit, lstEdit, pnlForm)

                    'Set the active input to the next input
                    edtInputID = modUser.GetNextInputID(edtInputID, modUser.eDirection.nxt)

                    ' -1 means there is no further input, so the editor stays closed.
                    If edtInputID <> -1 Then
                        'Start the edit function (don't set AllSelected)
                        StartEdit(False, txtEdit, lstEdit, pnlForm)
                    End If

                ' keyData carries the modifier bits, so Shift+Tab arrives as Tab Or Shift and does
                ' not match the plain Tab case above.
                Case Keys.Up, Keys.Tab Or Keys.Shift
                    'Clear current input
                    FinishEdit(False, txtEdit, lstEdit, pnlForm)

                    'Set the active input to the previous input
                    edtInputID = modUser.GetNextInputID(edtInputID, modUser.eDirection.prv)

                    'Start the edit function (don't seta AllSelected)
                    If edtInputID <> -1 Then
                        StartEdit(False, txtEdit, lstEdit, pnlForm)
                    End If

                ' Escape is swallowed without finishing the edit.
                Case Keys.Escape
                    'Ignore the key

                Case Else
                    proceed = False 'otherwise function did or did not handle key code
            End Select

            If proceed Then Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    Private Sub lblStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblStatus.Click
        'Shows the message screen
        If fMsg Is Nothing Then
            fMsg = New frmMsg
        End If
        ' Owner keeps the message window above the main form, and Activate brings it forward if it
        ' is already open.
        fMsg.Owner = Me
        fMsg.Show()
        fMsg.Activate()
    End Sub

#End Region

End Class
