' Builds the cost page as one off-screen bitmap and handles the combo boxes that choose the
' current regime, harvest age and product. DrawCosts makes two passes over cActTemp: the first
' measures each activity's header and method form, records their offsets and registers them with
' IndexY so the bitmap height is known; the second repeats the same arithmetic to paint at those
' positions, so both passes must change together. The combo handlers write the selection into cECO
' and, on the Compare page, into cCompare, then bump CompareChanges and call UpdateTab.
' SetCurRegime refills the product and harvest-age lists from a regime. Option Compare Text makes
' comparisons with = case-insensitive.
Option Compare Text

Partial Public Class frmDravolor
    Inherits System.Windows.Forms.Form

#Region "DrawCosts"

    ''' <summary>
    ''' setupActTemp and calcActTemp run first because both passes read the activities and
    ''' calculated results they leave in cActTemp and eco.
    ''' </summary>
    Friend Sub DrawCosts(ByRef eco As clsEconomics, ByRef rgm As clsRegime, ByRef sett As clsDiscountAssumptions)
        setupActTemp(eco, rgm)
        calcActTemp(eco, rgm, sett)

        Dim l, lahead As Integer
        ' lahead is the running y position in scaled units; it starts below a top margin of
        ' 200\formScale, for example 100 when formScale is 2.
        lahead = 200 \ formScale
        ' YIndex is cut back to one entry so the IndexY calls below rebuild it for this layout
        ' only.
        ReDim YIndex(0)
        Dim idBold As Integer = GetFontID("Bold")
        Dim idTitle As Integer = GetFontID("Title")
        Dim idText As Integer = GetFontID("Text")
        Dim idTextBrush As Integer = GetBrushID("Text")
        Dim idGrayBrush As Integer = GetBrushID("Gray")
        Dim idButtonBrush As Integer = GetBrushID("ButtonFace")
        Dim idThinPen As Integer = GetPenID("Thin")
        Dim idDisablePen As Integer = GetPenID("Disabled")
        Dim idDisableBrush As Integer = GetBrushID("Disabled")
        Dim lastsect As clsActSection = Nothing
        Dim sfRight As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
        Dim sfCenter As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

        ' Measuring pass; activities with curActivityOn below zero take no space here and are
        ' skipped again in the drawing pass.
        For l = 0 To cActTemp.GetUpperBound(0)
            'while applicable, determine y position of each activity
            If cActTemp(l).curActivityOn < 0 Then Continue For

            ' Sections are compared by reference, so a heading is inserted each time the section
            ' object changes. The first section adds only the 400 heading height; later ones add
            ' another 400 of spacing.
            If cActTemp(l).cActSect IsNot lastsect Then
                If lastsect IsNot Nothing Then 'existing section

                    lahead += 400 \ formScale 'extra linespace

                End If
                lahead += 400 \ formScale 'insert heading

                IndexY(lahead, 0)
                lastsect = cActTemp(l).cActSect
            End If

            ' ShowMore counts the MorePosition break points of the method section and is 0 when
            ' there is no form or no method section; the drawing pass uses it to decide on the
            ' formula button.
            If cActTemp(l).FormID <> -1 AndAlso cActTemp(l).curMethodSection <> -1 Then
                cActTemp(l).ShowMore = cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).MorePosition.GetUpperBound(0) + 1
            Else
                cActTemp(l).ShowMore = 0
            End If
            cActTemp(l).curOffsetHeader.X = 0
            ' Method forms are indented 750 units to the right of the header; their Y is set only
            ' if the form is shown.
            cActTemp(l).curOffsetForm.X = 750 \ formScale
            cActTemp(l).curOffsetHeader.Y = lahead
            cActTemp(l).curOffsetForm.Y = 0

            ' The header takes its full PageHeight when the activity is on and expanded, or when
            ' the header has no break point; otherwise it is cut at MorePosition(0). And/Or
            ' evaluate both sides, so cSect(0) of the header form must exist for every listed
            ' activity.
            If (cActTemp(l).ExpandLevel > eExpandLevel.Minimized And cActTemp(l).curActivityOn > 0) _
                Or cForm(cActTemp(l).FormHeaderID).cSect(0).MorePosition.GetUpperBound(0) = -1 Then
                ' CType rounds the Double quotient, so PageHeight 601 with formScale 2 gives 300.
                lahead += CType(cForm(cActTemp(l).FormHeaderID).cSect(0).PageHeight / formScale, Integer)
            Else
                lahead += CType(cForm(cActTemp(l).FormHeaderID).cSect(0).MorePosition(0) / formScale, Integer)
            End If

            ' Header offsets are registered with the negative key -(l + 1) and form offsets with l
            ' + 1, so activity 0 does not share key 0, which is used for headings.
            IndexY(lahead, -(l + 1)) 'offset all the bits

            ' A method form is laid out only when the activity is on, expanded, and has both a
            ' form and a method section.
            If cActTemp(l).ExpandLevel > eExpandLevel.Minimized AndAlso cActTemp(l).FormID <> -1 AndAlso Not cActTemp(l).curMethodSection = -1 _
                    And cActTemp(l).curActivityOn > 0 Then
                cActTemp(l).curOffsetForm.Y = lahead

                Dim ptr As Integer
                Select Case cActTemp(l).ExpandLevel
                    Case eExpandLevel.Minimized
                        ptr = 0
                    Case eExpandLevel.LevelCustomColumns
                        ' LevelCustomColumns shows the form down to its first break point when it
                        ' has one; LevelProductionID always shows the full page.
                        If cActTemp(l).ShowMore = 0 Then
                            ptr = CType(cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).PageHeight / formScale, Integer)
                        Else
                            ptr = CType(cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).MorePosition(0) / formScale, Integer)
                        End If

                    Case eExpandLevel.LevelProductionID
                        ptr = CType(cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).PageHeight / formScale, Integer)
                End Select

                lahead += ptr

                IndexY(lahead, l + 1) 'offset everything below (eg other activities)
                IndexY(lahead, 0) 'offset the headings
            End If

            ' A 10-unit gap after each activity leaves room for the divider line drawn in the
            ' second pass.
            lahead += 10 \ formScale
            IndexY(lahead, 0) 'offset the headings
        Next


        'draw in the bitmap
        If gComp IsNot Nothing Then gComp.Dispose()
        ' The previous graphics and bitmap are released before they are replaced, because each
        ' redraw creates new ones.
        If bComp IsNot Nothing Then bComp.Dispose()

        ' Width is fixed at 7500\formScale and height is the final lahead from the measuring pass,
        ' so content outside that measurement would be clipped.
        bComp = New Bitmap(7500 \ formScale, CInt(lahead))
        gComp = Graphics.FromImage(bComp)
        gComp.Clear(cColor(GetColorID("ScreenColour")).C)
        ' Drawing pass: the cursor is reset and must advance exactly as in the measuring pass, so
        ' that headers drawn at lahead match the stored curOffsetHeader.Y.
        lahead = 200 \ formScale
        lastsect = Nothing

        For l = 0 To cActTemp.GetUpperBound(0)
            If cActTemp(l).curActivityOn < 0 Then Continue For

            If cActTemp(l).cActSect IsNot lastsect Then
                If lastsect IsNot Nothing Then
                    lahead += 400 \ formScale 'heading spacing
                End If
                'init this section
                lastsect = cActTemp(l).cActSect
                ' The section title sits at the left, and an "Undiscounted Cost" caption is
                ' right-aligned in the 6000–7500 column where each activity's cost is drawn.
                gComp.DrawString(cActTemp(l).cActSect.Title, cFont(idTitle).F, cBrush(idTextBrush).B, 100 \ formScale, lahead)
                gComp.DrawString("Undiscounted Cost", cFont(idText).F, cBrush(idGrayBrush).B, New Rectangle(6000 \ formScale, lahead + (50 \ formScale), 1500 \ formScale, 300 \ formScale), sfRight)

                lahead += 400 \ formScale 'heading spacing
            End If
            Dim ptr As Integer

            ' Same header-height rule as the measuring pass; it is repeated here, so both copies
            ' must change together.
            If (cActTemp(l).ExpandLevel > eExpandLevel.Minimized And cActTemp(l).curActivityOn > 0) _
                Or cForm(cActTemp(l).FormHeaderID).cSect(0).MorePosition.GetUpperBound(0) = -1 Then
                ptr = CType(cForm(cActTemp(l).FormHeaderID).cSect(0).PageHeight / formScale, Integer)
            Else
                ptr = CType(cForm(cActTemp(l).FormHeaderID).cSect(0).MorePosition(0) / formScale, Integer)
            End If

            ' The header bitmap is clipped to ptr, so a collapsed header shows only the part above
            ' its first break point.
            gComp.DrawImageUnscaledAndClipped(cActTemp(l).bForm, _
                New Rectangle(cActTemp(l).curOffsetHeader.X, lahead, cActTemp(l).bForm.Width, ptr))

            'draw in extra button bits
            Dim strExpand As String

            ' Active activities get a bold title with an arrow: » when minimized and « when
            ' expanded.
            If cActTemp(l).curActivityOn > 0 Then
                If cActTemp(l).ExpandLevel = eExpandLevel.Minimized Then strExpand = " »" Else strExpand = " «"
                Dim tStr As String = ""
                ' A global variable named after the activity plus "_TITLE" (case-insensitive
                ' match) overrides the title suffix with its user value.
                For i As Integer = 0 To GlobalVars.GetUpperBound(0)
                    If String.Compare(cActTemp(l).Name & "_TITLE", GlobalVars(i).Name, True) = 0 Then
                        tStr = GetUserValue(eco, rgm, i)
                        Exit For
                    End If
                Next
                If tStr = "" Then
                    ' cMethods is indexed one below curMethodSection, which itself indexes cSect
                    ' of the method form.
                    tStr = cActTemp(l).cMethods(cActTemp(l).curMethodSection - 1).SectionName
                End If
                gComp.DrawString(cActTemp(l).Text & " - " & tStr & strExpand, cFont(idBold).F, cBrush(idTextBrush).B, cActTemp(l).curOffsetHeader.X + cActTemp(l).curTitlePos.X, cActTemp(l).curOffsetHeader.Y + cActTemp(l).curTitlePos.Y)

                If cActTemp(l).curMethodSection <> -1 Then
                    Dim GID As Integer = cActTemp(l).cMethods(cActTemp(l).curMethodSection - 1).GlobalCalcID
                    ' A GlobalCalcID of -1 means no calculated result, so no cost figure is drawn
                    ' for that method.
                    If GID <> -1 Then
                        ' Units is appended after the formatted value, so its characters are
                        ' printed as they are.
                        Dim res As String = "$" & eco.cCalcResults(GID).dValue.ToString(cActTemp(l).Format) & " " & cActTemp(l).Units
                        gComp.DrawString(res, cFont(idText).F, cBrush(idTextBrush).B, New Rectangle(6000 \ formScale, lahead + (50 \ formScale), 1500 \ formScale, 150 \ formScale), sfRight)
                    End If
                End If
            Else
                ' Activities with curActivityOn equal to 0 show only their text in the disabled
                ' brush, with no cost, arrow or buttons.
                gComp.DrawString(cActTemp(l).Text, cFont(idText).F, cBrush(idDisableBrush).B, _
                        cActTemp(l).curOffsetHeader.X + cActTemp(l).curTitlePos.X, cActTemp(l).curOffsetHeader.Y + cActTemp(l).curTitlePos.Y)
            End If


            ' ExpandableID -2 draws a dimmed plus, 0 or more a solid plus, and -1 draws none; a
            ' collapsible activity draws a minus in the same rectMore spot.
            If cActTemp(l).ExpandableID = -2 Then
                'draw thin + sign
                gComp.DrawString("+", cFont(idBold).F, cBrush(idDisableBrush).B, cActTemp(l).curOffsetHeader.X + rectMore.X, cActTemp(l).curOffsetHeader.Y + rectMore.Y - 1)
            ElseIf cActTemp(l).ExpandableID > -1 Then
                'draw solid + sign
                gComp.DrawString("+", cFont(idBold).F, cBrush(idTextBrush).B, cActTemp(l).curOffsetHeader.X + rectMore.X, cActTemp(l).curOffsetHeader.Y + rectMore.Y - 1)
            End If
            If cActTemp(l).Collapsible Then
                'draw in  - sign
                gComp.DrawString("−", cFont(idBold).F, cBrush(idTextBrush).B, cActTemp(l).curOffsetHeader.X + rectMore.X, cActTemp(l).curOffsetHeader.Y + rectMore.Y - 1)
            End If

            If cActTemp(l).curActivityOn > 0 AndAlso cActTemp(l).ExpandLevel > eExpandLevel.Minimized Then
                ' The formula button appears only when the method form has break points; its face
                ' is filled at LevelProductionID, and its outline and italic f appear only when
                ' MethodFactor is not -1.
                If cActTemp(l).ShowMore > 0 Then
                    If cActTemp(l).ExpandLevel = eExpandLevel.LevelProductionID Then
                        gComp.FillRectangle(cBrush(idButtonBrush).B, cActTemp(l).curOffsetHeader.X + rectFormula.X, cActTemp(l).curOffsetHeader.Y + rectFormula.Y, rectFormula.Width, rectFormula.Height)
                    End If
                    If cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).MethodFactor <> -1 Then
                        gComp.DrawRectangle(cPen(idThinPen).P, cActTemp(l).curOffsetHeader.X + rectFormula.X, cActTemp(l).curOffsetHeader.Y + rectFormula.Y, rectFormula.Width, rectFormula.Height)
                        gComp.DrawString("f", cFont(GetFontID("Italic")).F, cBrush(idTextBrush).B, cActTemp(l).curOffsetHeader.X + rectFormula.X + 2, cActTemp(l).curOffsetHeader.Y + rectFormula.Y)
                    End If
                End If

                'help button
                gComp.DrawString("?", cFont(idBold).F, cBrush(idTextBrush).B, cActTemp(l).curOffsetHeader.X + rectHelp.X + 2, cActTemp(l).curOffsetHeader.Y + rectHelp.Y)
                gComp.DrawRectangle(cPen(idThinPen).P, cActTemp(l).curOffsetHeader.X + rectHelp.X, cActTemp(l).curOffsetHeader.Y + rectHelp.Y, rectHelp.Width, rectHelp.Height)

            End If

            ' Advances past the header by the same height used in the measuring pass.
            lahead += ptr

            If cActTemp(l).ExpandLevel > eExpandLevel.Minimized AndAlso cActTemp(l).FormID <> -1 AndAlso Not cActTemp(l).curMethodSection = -1 _
                    And cActTemp(l).curActivityOn > 0 Then
                Dim ptrForm As Integer
                Select Case cActTemp(l).ExpandLevel
                    Case eExpandLevel.Minimized
                        ptrForm = 0
                    Case eExpandLevel.LevelCustomColumns
                        ' Testing the MorePosition bound here gives the same result as ShowMore >
                        ' 0 from the measuring pass, keeping form heights identical in both
                        ' passes.
                        If cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).MorePosition.GetUpperBound(0) < 0 Then
                            ptrForm = CType(cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).PageHeight / formScale, Integer)
                        Else
                            ptrForm = CType(cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).MorePosition(0) / formScale, Integer)
                        End If

                    Case eExpandLevel.LevelProductionID
                        ptrForm = CType(cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).PageHeight / formScale, Integer)
                End Select
                ' The method bitmap is drawn at curOffsetForm recorded in the measuring pass and
                ' clipped to ptrForm; a section with no bitmap still reserves its height.
                If cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).bForm IsNot Nothing Then
                    gComp.DrawImageUnscaledAndClipped(cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).bForm, _
                            New Rectangle(cActTemp(l).curOffsetForm.X, cActTemp(l).curOffsetForm.Y, cForm(cActTemp(l).FormID).cSect(cActTemp(l).curMethodSection).bForm.Width, ptrForm))
                End If
                lahead += ptrForm
            End If

            'draw a divider line
            gComp.DrawLine(Pens.LightGray, cActTemp(l).curOffsetHeader.X + 250 \ formScale, lahead, 7500 \ formScale, lahead)
            lahead += 10 \ formScale
            ' Results for each active activity are drawn after its own area has been painted.
            If cActTemp(l).curActivityOn > 0 Then DrawAllResults(eco, rgm, l)
        Next l

        ' Every global variable is drawn by index once all activities are done.
        For l = 0 To GlobalVars.GetUpperBound(0)
            DrawUserVar(eco, rgm, l)
        Next l

        sfRight.Dispose()
        sfCenter.Dispose()

        ' The scroll range is sized from the final drawn height.
        SetupScroll(vscAll, pnlForm, lahead)

    End Sub
#End Region

#Region "Regime / HarvAge / HarvProd comboboxes"
    ''' <summary>
    ''' Loads each chosen regime file through LoadRgmEco and adds a list item whose text is the file
    ''' name and whose key is the returned regime ID. pathUser ends as the folder of the last file.
    ''' </summary>
    Private Sub mnuImportRegime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportRegime.Click
        Dim DB As New OpenFileDialog
        Dim mR As String
        Dim e2 As Integer = 0
        DB.Filter = "Regime File (*" & ExtFileName(eFileType.Regime) & ")|*" & ExtFileName(eFileType.Regime)
        DB.Multiselect = True
        DB.FilterIndex = 1
        DB.InitialDirectory = pathUser
        If DB.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each fs As String In DB.FileNames
                ' When there is no separator, h is -1, so the folder part is empty and the whole
                ' string is the file name.
                Dim h As Integer = fs.LastIndexOfAny({"\"c, "/"c})
                pathUser = fs.Substring(0, h + 1)
                mR = LoadRgmEco(fs.Substring(0, h + 1), fs.Substring(h + 1), e2).ToString("0")
                cmbRegime.Items.Add(New clsListItem(fs.Substring(h + 1), mR))
            Next
            SaveUserPath()
        End If
        DB.Dispose()
        ' Selecting the last item runs even when the dialog is cancelled, and raises
        ' cmbRegime_SelectedIndexChanged.
        cmbRegime.SelectedIndex = cmbRegime.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Stops when NewProject returns False. Multiselect is off, so the loop runs at most once.
    ''' </summary>
    Private Sub LoadRegime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click, tsbOpen.Click
        If Not NewProject() Then Exit Sub

        Dim Db As New OpenFileDialog
        Db.Filter = "Dravolor Project (*" & ExtFileName(eFileType.DravolorProject) & ")|*" & ExtFileName(eFileType.DravolorProject)
        Db.Multiselect = False
        Db.FilterIndex = 1
        Db.InitialDirectory = pathUser
        If Db.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each fs As String In Db.FileNames
                Dim h As Integer = fs.LastIndexOfAny({"\"c, "/"c})
                pathUser = fs.Substring(0, h + 1)
                LoadProject(fs)
                AddFileToRecent(fs)
            Next
            SaveUserPath()
        End If
        Db.Dispose()

        ' After loading, the last regime is selected and the discount assumption list is
        ' refreshed.
        cmbRegime.SelectedIndex = cmbRegime.Items.Count - 1
        RefreshDiscountAssumptionsList()

    End Sub

    ''' <summary>
    ''' Returns the YearSinceDisturbance of the economic row nearest TargetAge, keeping the first
    ''' row on ties. For target 32 with rows 30 and 35, the distances 2 and 3 give 30. Rows 1000 or
    ''' more away never match, and -1 is returned when none is closer.
    ''' </summary>
    Private Function GetHarvAgeNearest(ByVal rgmID As Integer, ByVal TargetAge As Integer) As Integer
        Dim score As Integer = 1000
        Dim ptr As Integer = -1

        For l2 As Integer = 0 To cRGM(rgmID).cEconData.GetUpperBound(0)
            Dim d2 As Integer = Math.Abs(TargetAge - cRGM(rgmID).cEconData(l2).YearSinceDisturbance)
            If d2 < score Then
                score = d2
                ptr = CType(cRGM(rgmID).cEconData(l2).YearSinceDisturbance, Integer)
            End If
        Next
        Return ptr
    End Function

    Private Sub cmbHarvAge_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHarvAge.SelectedIndexChanged
        ' Nothing selected, or no current economics, leaves everything unchanged; clearing the
        ' list in SetCurRegime reaches this early exit.
        If cmbHarvAge.SelectedItem Is Nothing OrElse curEcoID = -1 Then Exit Sub
        'convert the selected item into the curEco Harvest age

        With cECO(curEcoID)
            ' The item key is turned into a mode. For Manual the key is the pre-OAF row index
            ' itself; otherwise HarvAgeToRowID picks the row.
            .HarvMode = HarvAgeStrToMode(CType(cmbHarvAge.SelectedItem, clsListItem).Key)
            If .HarvMode = eHarvAgeMode.Manual Then
                'get the correct post-oaf harvage row
                .HarvRow = CInt(CType(cmbHarvAge.SelectedItem, clsListItem).Key) 'the item key holds the row index

            Else 'get the row for the largest pre-oaf value with eEconRowType = PreOaf and which is less than oafAge
                .HarvRow = HarvAgeToRowID(cECO(curEcoID), cRGM(curRgmID))
            End If
            ' HarvAge must follow HarvRow, because it is read from the pre-OAF row chosen above.
            .HarvAge = cRGM(curRgmID).cEconDataPreOAF(.HarvRow).YearSinceDisturbance 'set the HARVAGE

            'also set up the bPostCT
            cRGM(curRgmID).bPostCT = False
            ' bPostCT is set when any row from 0 up to HarvRow is a PostCT row.
            For l As Integer = 0 To .HarvRow
                If cRGM(curRgmID).cEconDataPreOAF(l).eCT = eCTType.PostCT Then
                    cRGM(curRgmID).bPostCT = True
                    Exit For
                End If
            Next
        End With

        'save current compare partial as current config
        If tabsMain.SelectedIndex = ePage.Compare AndAlso SelCompareID <> -1 Then
            ' On the Compare page the selected comparison keeps its own copy of the harvest
            ' settings.
            cCompare(SelCompareID).HarvAge = cECO(curEcoID).HarvAge
            cCompare(SelCompareID).HarvMode = cECO(curEcoID).HarvMode
            cCompare(SelCompareID).HarvRow = cECO(curEcoID).HarvRow
        End If


        ' Here UpdateTab gets True, unlike the product and regime handlers, which use its default.
        CompareChanges += 1
        UpdateTab(CType(tabsMain.SelectedIndex, ePage), True)
    End Sub

    Private Sub cmbProducts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProducts.SelectedIndexChanged
        If cmbProducts.SelectedItem Is Nothing Then Exit Sub
        'convert the selected item into the curEco HarvPrductID

        cECO(curEcoID).curProductID = CInt(CType(cmbProducts.SelectedItem, clsListItem).Key)

        'save current compare partial as current config
        If tabsMain.SelectedIndex = ePage.Compare AndAlso SelCompareID <> -1 Then
            cCompare(SelCompareID).ProductID = cECO(curEcoID).curProductID
        End If

        CompareChanges += 1
        UpdateTab(CType(tabsMain.SelectedIndex, ePage))
    End Sub

    Private Sub cmbRegime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRegime.SelectedIndexChanged
        If cmbRegime.SelectedItem Is Nothing Then Exit Sub
        ' The regime key is the ID string produced by LoadRgmEco on import.
        SetCurRegime(CInt(CType(cmbRegime.SelectedItem, clsListItem).Key))

        'save current compare partial as current config
        If tabsMain.SelectedIndex = ePage.Compare AndAlso SelCompareID <> -1 Then
            cCompare(SelCompareID).RegID = curRgmID
            cCompare(SelCompareID).EcoID = curEcoID
        End If

        CompareChanges += 1
        UpdateTab(CType(tabsMain.SelectedIndex, ePage))
    End Sub

    ''' <summary>
    ''' Name and occurrence count pair, filled by AddItm.
    ''' </summary>
    Structure clsItmCount
        Public name As String
        Public amt As Integer
    End Structure

    ''' <summary>
    ''' Integer names are counted through their string form, so 5 and "5" share an entry.
    ''' </summary>
    Private Function AddItm(ByVal name As Integer, ByRef itms() As clsItmCount) As Integer
        'returns the itm
        Return AddItm(name.ToString, itms)
    End Function

    ''' <summary>
    ''' Returns the index of the entry for name, adding 1 to its count or appending a new entry with
    ''' count 1. The False argument makes the match case-sensitive despite Option Compare Text, so
    ''' "a" and "A" are separate entries. itms must already be an array, possibly empty, since its
    ''' bound is read directly.
    ''' </summary>
    Private Function AddItm(ByVal name As String, ByRef itms() As clsItmCount) As Integer
        ' returns the itm
        For l As Integer = 0 To itms.GetUpperBound(0)
            If String.Compare(name, itms(l).name, False) = 0 Then
                itms(l).amt += 1
                Return l
            End If
        Next
        ' Appending grows the array by one; adding "x" to an empty array gives upper bound 0,
        ' count 1, and returns 0.
        ReDim Preserve itms(itms.GetUpperBound(0) + 1)
        itms(itms.GetUpperBound(0)) = New clsItmCount
        itms(itms.GetUpperBound(0)).amt = 1
        itms(itms.GetUpperBound(0)).name = name
        Return itms.GetUpperBound(0)
    End Function

#End Region

    Friend Sub SetCurRegime(ByVal RgmID As Integer, Optional ByVal forceUpdate As Boolean = False)
        ' set your harvest age and product list to reflect the current regime
        If RgmID > cRGM.GetUpperBound(0) Then RgmID = cRGM.GetUpperBound(0)
        ' Re-selecting the current regime does nothing unless forceUpdate is set.
        If curRgmID = RgmID And Not forceUpdate Then Exit Sub  ' don't bother updating for the same reason

        curRgmID = RgmID
        ' Economics and regime arrays are parallel, so the same index selects both.
        curEcoID = curRgmID

        ' curRgmID is already set, so the SelectedIndexChanged event raised here calls back into
        ' this method and leaves at the early exit.
        cmbRegime.SelectedIndex = RgmID
        txtHeadStone.Text = ""
        cmbProducts.Items.Clear()
        cmbHarvAge.Items.Clear()

        ' With no regimes loaded, the harvest labels are cleared, both lists are disabled and the
        ' Project page is shown.
        If cRGM.GetUpperBound(0) = -1 Then
            ' no regime's loaded...
            lblHarv.Text = ""
            lblHarvUnit.Text = ""
            cmbProducts.Enabled = False
            cmbHarvAge.Enabled = False
            UpdateTab(ePage.Project)
            Exit Sub
        End If


        ' The tabs are hidden when no regime is chosen; the Project page is refreshed directly, or
        ' reached by switching tabs.
        tabsMain.Visible = RgmID <> -1
        If RgmID = -1 Then
            'nothing to do 
            If tabsMain.SelectedIndex = ePage.Project Then
                UpdateTab(ePage.Project)
            Else
                tabsMain.SelectedIndex = ePage.Project
            End If
            Exit Sub
        End If

        Dim rgm As clsRegime = cRGM(curRgmID)
        Dim eco As clsEconomics = cECO(curEcoID)
        'gather basic information about the regime data
        cmbProducts.Enabled = False : cmbHarvAge.Enabled = False
        ' The fixed harvest-age entries come first, using every description except the last, each
        ' keyed by its code.
        For l As Integer = 0 To sHarvAgeDesc.GetUpperBound(0) - 1
            cmbHarvAge.Items.Add(New clsListItem(sHarvAgeDesc(l), sHarvAgeCode(l)))
        Next
        If rgm.GYModelIcon Is Nothing Then
            tsbParentApp.Image = Nothing
        Else
            tsbParentApp.Image = rgm.GYModelIcon.ToBitmap
        End If
        tsbParentApp.Text = "Return to " & rgm.GYModelTitle

        With rgm
            'setup Harvest choice dialog
            If .ShortHeader = "" Then
                txtHeadStone.Text = .Header
            Else
                txtHeadStone.Text = .ShortHeader
            End If

            For r As Integer = 0 To .cProductGroups.GetUpperBound(0)
                cmbProducts.Items.Add(New clsListItem(.cProductGroups(r).Name, r.ToString))
            Next r

            'set up default choice for new ECO configuration
            cmbProducts.SelectedIndex = cECO(curEcoID).curProductID   'default

            ' The labels take product group 0, so a regime needs at least one product group.
            lblHarv.Text = "Harvest " & .cProductGroups(0).LinkName & ":"
            lblHarvUnit.Text = .cProductGroups(0).LinkUnit

            Dim skipCT As Integer = 0
            ' CT rows get no item; skipCT counts those before HarvRow so the manual selection
            ' still finds the right item. Each item is keyed by its row index.
            For t As Integer = 0 To .cEconDataPreOAF.GetUpperBound(0)
                Dim addStr As String
                Select Case .cEconDataPreOAF(t).eCT
                    Case eCTType.PrePCT : addStr = ""
                    Case eCTType.PostPCT : addStr = " (=PCT)"
                    Case eCTType.PreCT : addStr = ""
                    Case eCTType.PostCT : addStr = " (=CT)"
                    Case Else : addStr = ""
                End Select

                If .cEconDataPreOAF(t).eCT <> eCTType.CT Then
                    ' The row ID is shown with one decimal plus a thinning tag, for example 25
                    ' becomes "25.0 (=CT)".
                    cmbHarvAge.Items.Add(New clsListItem(.cEconDataPreOAF(t).ID.ToString("0.0") & addStr, t.ToString))
                ElseIf t < eco.HarvRow Then
                    skipCT += 1
                End If
            Next

            eco.hrvAge(0) = GetDefaultHarvAgeID(eco, rgm)

            ' For example, with HarvRow 5 and CT rows at 1 and 3, the index is the Manual value
            ' plus 3.
            If eco.HarvMode = eHarvAgeMode.Manual Then
                ' The mode value doubles as the item index of the fixed entries. Manual adds
                ' HarvRow, less the CT rows not listed before it, to reach the row's item.
                cmbHarvAge.SelectedIndex = CType(eco.HarvMode, Integer) + eco.HarvRow - skipCT
            Else
                ' Non-manual modes select a fixed entry whose index equals the mode value.
                cmbHarvAge.SelectedIndex = CType(eco.HarvMode, Integer)
            End If
        End With

        ' Both lists are enabled only after they are filled; while disabled, selection events from
        ' the rebuild have already run.
        cmbProducts.Enabled = True : cmbHarvAge.Enabled = True
        UpdateTab(CType(tabsMain.SelectedIndex, ePage))

    End Sub

End Class 'frmDravolor
