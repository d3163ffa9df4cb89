' A help viewer window that shows pages picked from a contents tree, an index list, a search
' result list or links inside a page. Every route goes through LoadPageHistory, which puts the
' page at the top of the history list. The history list's selection handler then hands the entry
' to LoadPage, which draws either a species or product report bitmap or the first section of a
' loaded help form into picHelp. curHelp and hlcur hold the page now shown and the highlight state
' that mouse selection, select-all and copy work on. The report builders fill the shared datHelp,
' rowHelp and colHelp tables before DataToReport. Two print documents print either the form or the
' report, keeping page counters between PrintPage calls and resetting them after the last page.
Option Compare Text

Public Class frmHelp
    ''' <summary>
    ''' Numeric report cells, indexed by column first and species second. In product reports column
    ''' 0 is left empty because the species code for that column comes from rowHelp.
    ''' </summary>
    Private datHelp(,) As Double = {}
    ''' <summary>
    ''' Text report cells, indexed by text column and then species index.
    ''' </summary>
    Private rowHelp(,) As String = {}
    Private colHelp() As clsCol = {}


    ''' <summary>
    ''' Highlight state shared by both report page types. hlcur points either here or at the
    ''' highlight of section 0 of the current form page.
    ''' </summary>
    Private hlHlp As New clsHighlight
    Private hlcur As clsHighlight

    ''' <summary>
    ''' The page now shown. LoadPage sets it to Nothing while drawing and assigns it only at the
    ''' end.
    ''' </summary>
    Private curHelp As clsHelp = Nothing
    ''' <summary>
    ''' The DrawTextID of the hotspot under the pointer, or -1 when there is none. MouseMove sets it
    ''' and MouseClick follows it.
    ''' </summary>
    Private LinkTextID As Integer = -1


    Private Sub tsbShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbShow.Click
        sptHelp.SplitterDistance = CInt(tsbShow.Tag)
        sptHelp.SplitterWidth = 4
        sptHelp.Panel1.Show()
        tsbShow.Visible = False
        tsbHide.Visible = True
    End Sub

    Private Sub tsbHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHide.Click
        ' Saves the width before collapsing the panel so that tsbShow_Click can restore it from
        ' the Tag.
        tsbShow.Tag = sptHelp.SplitterDistance
        sptHelp.SplitterWidth = 1
        sptHelp.SplitterDistance = 0
        sptHelp.Panel1.Hide()
        tsbShow.Visible = True
        tsbHide.Visible = False
    End Sub

    Private Sub tvwContents_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwContents.AfterSelect
        ' The node's Name holds the page's index in cHelp as text.
        LoadPageHistory(cHelp(CInt(e.Node.Name)))
    End Sub
    ''' <summary>
    ''' Reads the help file under HelpPath into a form and stores the form's index in FormID.
    ''' Callers run it when FormID is -2 or when a reload is asked for. If it returns -1, the title
    ''' shows a loading message and messages are pumped so the title repaints.
    ''' </summary>
    Private Sub LoadTextHelp(ByRef cHlp As clsHelp, ByVal reload As Boolean)
        cHlp.FormID = LoadForm(HelpPath & cHlp.File, eFileType.HelpForm, reload)
        If cHlp.FormID = -1 Then
            Me.Text = AppNameFile & " - Help - " & "Loading: " & cHlp.File
            Application.DoEvents()
        End If


    End Sub
    ''' <summary>
    ''' Keeps the tree and index selections in step with the page. For a new page it drops every
    ''' history entry newer than the one now selected and inserts the page at index 0. Selecting
    ''' that entry raises the history handler, which draws the page. Because LoadPage sets curHelp,
    ''' the comparison skips the insert when the page is already shown, for example when the
    ''' selection changes above re-enter this method.
    ''' </summary>
    Private Sub LoadPageHistory(ByRef cHlp As clsHelp)
        Dim i As Integer

        tvwContents.SelectedNode = cHlp.nod
        lstIndex.SelectedItem = cHlp
        If Not System.Object.ReferenceEquals(curHelp, cHlp) Then
            i = lstHistory.SelectedIndex
            ' Clearing the selection raises the history handler with no item, and LoadPage ignores
            ' Nothing.
            lstHistory.SelectedIndex = -1
            ' The upper bound is taken once from the old selected index. If entry 2 was selected
            ' (two steps back), entries 0 and 1 are removed. With no selection (-1) the loop does
            ' not run.
            For i = 0 To i - 1
                lstHistory.Items.RemoveAt(0)
            Next
            lstHistory.Items.Insert(0, cHlp)
            lstHistory.SelectedItem = lstHistory.Items(0)
        End If
    End Sub

    ''' <summary>
    ''' Resets the view, then draws the page according to its type. Report pages rebuild the shared
    ''' report and draw it into helpB and picHelp with hlHlp as their highlight. Other pages load
    ''' their form if needed and show section 0's bitmap. Reload is passed to LoadTextHelp to force
    ''' a fresh read.
    ''' </summary>
    Private Sub LoadPage(ByRef cHlp As clsHelp, ByVal Reload As Boolean)
        If cHlp IsNot Nothing Then
            ' While the page is drawn, handlers that test curHelp skip their work. This matters
            ' because LoadTextHelp can pump messages.
            curHelp = Nothing


            sptHelp.Panel2.BackColor = Color.White
            picHelp.Visible = False
            sptHelp.Panel2.VerticalScroll.Value = 0

            ' Only the report highlight's selection overlay is dropped here. Form highlights keep
            ' their own.
            If hlHlp.bSel IsNot Nothing Then
                hlHlp.bSel.Dispose()
                hlHlp.bSel = Nothing
            End If


            Select Case cHlp.eHelpType
                Case eHelpType.Species
                    repType = ePage.helpSpecies
                    CreateSpeciesReport()
                    hlcur = hlHlp
                    ReportToPic(helpB, helpG, picHelp, Color.White, ePage.helpSpecies, hlcur)
                    ' The plain text is made once per page and cached for search and copy.
                    If cHlp.sText = "" Then cHlp.sText = ReportToText(False)
                    picHelp.Visible = True
                Case eHelpType.Product
                    repType = ePage.helpProduct
                    CreateProductReport(cHlp.FormID)
                    hlcur = hlHlp
                    ReportToPic(helpB, helpG, picHelp, Color.White, ePage.helpProduct, hlcur)
                    hlcur = hlHlp
                    If cHlp.sText = "" Then cHlp.sText = ReportToText(False)
                    picHelp.Visible = True
                Case Else
                    ' -2 marks a form not yet loaded. If loading leaves -1, nothing is drawn, but
                    ' the title and curHelp are still set.
                    If cHlp.FormID = -2 Or Reload Then LoadTextHelp(cHlp, Reload)
                    If cHlp.FormID > -1 Then
                        ' Section 0's bitmap is drawn on first use and reused afterwards.
                        If cForm(cHlp.FormID).cSect(0).bForm Is Nothing Then DrawForm(cHlp.FormID, 0)
                        hlcur = cForm(cHlp.FormID).cSect(0).cHighlight
                        cHlp.sText = hlcur.AllText
                        sptHelp.Panel2.BackColor = Color.White
                        ' The picture is sized to the bitmap, so the panel scrolls over pages that
                        ' are larger than it.
                        picHelp.Left = 20
                        If cForm(cHlp.FormID).cSect(0).bForm IsNot Nothing Then
                            picHelp.Width = cForm(cHlp.FormID).cSect(0).bForm.Width
                            picHelp.Height = cForm(cHlp.FormID).cSect(0).bForm.Height
                            picHelp.Image = cForm(cHlp.FormID).cSect(0).bForm
                        End If
                        picHelp.Visible = True
                    End If

            End Select


            Me.Text = "Activity Costs & Product Prices: " & cHlp.Title
            curHelp = cHlp
            sptHelp.Panel2.Invalidate()

        End If
    End Sub

    ''' <summary>
    ''' Builds a table with one species column followed by one price column per product subtype. The
    ''' cell at (j+1, i) holds subtype j's value for species i. For example, 3 subtypes and 5
    ''' species give datHelp(3,4), four colHelp entries and rowHelp(0,4).
    ''' </summary>
    Private Sub CreateProductReport(ByVal ProdID As Integer)
        Dim thisProduct As clsProductType
        Dim i As Integer, j As Integer
        thisProduct = cProductTypes(ProdID)

        ReDim datHelp(thisProduct.SubType.GetUpperBound(0) + 1, cSpecies.GetUpperBound(0))
        ReDim colHelp(thisProduct.SubType.GetUpperBound(0) + 1)
        ReDim rowHelp(0, cSpecies.GetUpperBound(0))

        colHelp(0) = New clsCol("Species", "", "", 750)
        For i = 0 To thisProduct.SubType.GetUpperBound(0)
            ' Each heading is the subtype name on one line and "($/units)" on the next, formatted
            ' to two decimals.
            colHelp(i + 1) = New clsCol(thisProduct.SubType(i).Name & vbCrLf & "($/" & thisProduct.cCategory.Units & ")", "", "0.00", 750)
        Next i

        For i = 0 To cSpecies.GetUpperBound(0)
            rowHelp(0, i) = cSpecies(i).code
            For j = 0 To thisProduct.SubType.GetUpperBound(0)
                datHelp(j + 1, i) = thisProduct.SubType(j).Value(i)
            Next j
        Next i
        DataToReport(colHelp, datHelp, rowHelp, thisProduct.Name, New String() {}, New String() {}, -1)
        ' repType records which report the shared tables now hold. The print paths read it to
        ' decide whether to rebuild.
        repType = ePage.helpProduct
        thisProduct = Nothing
    End Sub
    ''' <summary>
    ''' Two text columns, code and name, and no numeric columns, because the first bound of -1 gives
    ''' datHelp zero columns.
    ''' </summary>
    Private Sub CreateSpeciesReport()
        ReDim colHelp(1)
        ReDim rowHelp(1, cSpecies.GetUpperBound(0))
        ReDim datHelp(-1, cSpecies.GetUpperBound(0))

        colHelp(0) = New clsCol("Code", "", "", 1000)
        colHelp(1) = New clsCol("Species", "", "", 3000)

        Dim i As Integer
        For i = 0 To cSpecies.GetUpperBound(0)
            rowHelp(0, i) = cSpecies(i).code
            rowHelp(1, i) = cSpecies(i).name
        Next i
        DataToReport(colHelp, datHelp, rowHelp, "Species", New String() {}, New String() {}, -1)
        repType = ePage.helpSpecies
    End Sub
    Public Class clsGlossary
        Friend Term As String
        Friend Text As String
        ''' <summary>
        ''' The term is what a list box shows for each entry.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Term
        End Function
    End Class


    Private Sub frmHelp_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled and the window is only hidden, so the same instance, with its
        ' history, is shown again later.
        Me.Hide()
        e.Cancel = True

    End Sub

    Private Sub frmHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono leaves the buttons after Print where a first layout put them, over the others.
        tooHelp.PerformLayout()
    End Sub


    Private Sub tvwContents_BeforeCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwContents.BeforeCollapse
        ' Collapsing nodes take image 2 and expanding nodes take image 3, for both the plain and
        ' the selected state.
        e.Node.ImageIndex = 2
        e.Node.SelectedImageIndex = 2
    End Sub

    Private Sub tvwContents_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwContents.BeforeExpand
        e.Node.ImageIndex = 3
        e.Node.SelectedImageIndex = 3
    End Sub

    Private Sub tvwContents_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvwContents.MouseEnter
        ' Hovering gives the tree focus, and leaving returns focus to the page panel, so input
        ' goes to the control under the mouse.
        tvwContents.Select()
    End Sub

    Private Sub tvwContents_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvwContents.MouseLeave
        sptHelp.Panel2.Select()
    End Sub

    Private Sub lstGlossary_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        sptHelp.Panel2.Select()
    End Sub

    Private Sub lstIndex_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstIndex.MouseEnter
        lstIndex.Select()
    End Sub

    Private Sub lstIndex_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstIndex.MouseLeave
        sptHelp.Panel2.Select()
    End Sub

    Private Sub lstIndex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstIndex.SelectedIndexChanged
        LoadPageHistory(CType(lstIndex.SelectedItem, clsHelp))
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Search()
    End Sub

    ''' <summary>
    ''' Splits the query on spaces, dropping empty words. Each case-insensitive occurrence of a word
    ''' scores 100 in a title and 1 in the page text. For "pine soil", a title "Pine prices" with
    ''' "pine" three times and "soil" once in the text scores 100+3+1 = 104. Matches do not overlap
    ''' because the search resumes after each hit. An empty query scores every page 0 and lists
    ''' nothing.
    ''' </summary>
    Private Sub Search()
        Dim sSearch() As String
        sSearch = txtSearch.Text.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        lstSearch.Items.Clear()

        For j As Integer = 0 To cHelp.GetUpperBound(0)
            cHelp(j).curScore = 0
            ' Every unloaded form is loaded before scoring, so TextForm has a form to read.
            If cHelp(j).FormID = -2 Then LoadTextHelp(cHelp(j), False)
        Next
        For j As Integer = 0 To cHelp.GetUpperBound(0)
            With cHelp(j)
                For i As Integer = 0 To sSearch.GetUpperBound(0)
                    Dim k As Integer = 0
                    Do Until k = -1
                        k = .Title.IndexOf(sSearch(i), k, StringComparison.CurrentCultureIgnoreCase)
                        If k <> -1 Then
                            .curScore += 100
                            k += sSearch(i).Length
                        End If
                    Loop
                Next i
                ' Building missing report text overwrites the shared report tables and repType.
                If .sText = "" Then
                    Select Case .eHelpType
                        Case eHelpType.Species
                            CreateSpeciesReport()
                            .sText = ReportToText(False)
                        Case eHelpType.Product
                            CreateProductReport(.FormID)
                            .sText = ReportToText(False)
                        Case Else
                            .sText = TextForm(.FormID, 0)
                    End Select

                End If

                For i As Integer = 0 To sSearch.GetUpperBound(0)
                    Dim k As Integer = 0
                    Do Until k = -1
                        k = .sText.IndexOf(sSearch(i), k, StringComparison.CurrentCultureIgnoreCase)
                        If k <> -1 Then
                            .curScore += 1
                            k += sSearch(i).Length
                        End If
                    Loop
                Next i
                If .curScore > 0 Then
                    Dim bAdded As Boolean = False
                    Dim ichmSection As Integer
                    For i As Integer = 0 To lstSearch.Items.Count - 1
                        ichmSection = CInt(CType(lstSearch.Items(i), clsHelp).FormID)
                        ' The strict comparison puts a page after existing pages with an equal
                        ' score, so ties keep their cHelp order. The list stays sorted from
                        ' highest score down.
                        If CType(lstSearch.Items(i), clsHelp).curScore < .curScore Then
                            lstSearch.Items.Insert(i, cHelp(j))
                            bAdded = True
                            Exit For
                        End If
                    Next
                    If bAdded = False Then lstSearch.Items.Add(cHelp(j))
                End If
            End With
        Next
        ' Selecting the best match sends it through LoadPageHistory and shows it.
        If lstSearch.Items.Count > 0 Then lstSearch.SelectedItem = lstSearch.Items(0)
    End Sub


    Private Sub lstSearch_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSearch.MouseEnter
        lstSearch.Select()


    End Sub

    Private Sub lstSearch_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSearch.MouseLeave
        sptHelp.Panel2.Select()


    End Sub


    Private Sub lstSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSearch.SelectedIndexChanged
        LoadPageHistory(CType(lstSearch.SelectedItem, clsHelp))
    End Sub

    Private Sub txtSearch_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp
        If e.KeyCode = Keys.Return Then Search()
    End Sub


    ''' <summary>
    ''' Follows the link under the pointer. The chain goes from the hotspot's draw text to its
    ''' control and then to that control's detail text. LinkType picks the action and Command is its
    ''' argument.
    ''' </summary>
    Private Sub picHelp_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picHelp.MouseClick
        If LinkTextID <> -1 AndAlso curHelp.FormID <> -1 Then
            Dim sct As clsSection = cForm(curHelp.FormID).cSect(0)
            Dim contID As Integer = sct.cDrawText(LinkTextID).ControlID
            Dim det As clsDetailText = CType(sct.cControl(contID).Details, clsDetailText)
            Select Case det.LinkType
                Case eLinkType.Product
                    ' A product link whose command is "Species", in any case, opens the species
                    ' page. Any other product link opens the product page whose product type name
                    ' matches the command.
                    If String.Compare(det.Command, "Species", True) = 0 Then
                        For i As Integer = 0 To cHelp.GetUpperBound(0)
                            If cHelp(i).eHelpType = eHelpType.Species Then
                                LoadPageHistory(cHelp(i))
                                Exit For
                            End If
                        Next
                    Else
                        For i As Integer = 0 To cHelp.GetUpperBound(0)
                            If cHelp(i).eHelpType = eHelpType.Product Then
                                If String.Compare(cProductTypes(cHelp(i).FormID).Name, det.Command, True) = 0 Then
                                    LoadPageHistory(cHelp(i))
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Case eLinkType.chmTIPSY
                    If System.IO.File.Exists(chmTIPSY) Then
                        ' Opens the command as a topic in the compiled help file, or reports the
                        ' missing file.
                        Help.ShowHelp(Me, chmTIPSY, HelpNavigator.Topic, det.Command)
                    Else
                        MessageBox.Show("TIPSY CHM file not found: " & chmTIPSY, "TIPSY CHM File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    End If

                Case eLinkType.chmDRAVOLOR
                    If System.IO.File.Exists(chmDravolor) Then
                        Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, det.Command)
                    Else
                        MessageBox.Show("DRAVOLOR CHM file not found: " & chmDravolor, "DRAVOLOR CHM File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    End If
                Case eLinkType.Help
                    For i As Integer = 0 To cHelp.GetUpperBound(0)
                        ' Opens the page whose file name matches the command, ignoring case.
                        If String.Compare(cHelp(i).File, det.Command, True) = 0 Then
                            LoadPageHistory(cHelp(i))
                            Exit For
                        End If
                    Next
                Case eLinkType.URL
                    ' Backslashes are replaced by %5C before the command is passed to
                    ' Process.Start.
                    Process.Start(det.Command.Replace("\", "%5C"))

            End Select
        End If

    End Sub
    ''' <summary>
    ''' Copies the highlighted text. If nothing is highlighted it copies the whole page's text, and
    ''' if both are empty it says so.
    ''' </summary>
    Private Sub tsmCopySelectedText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCopySelectedText.Click, tsmCopy.Click, tsbCopy.Click
        Dim sText As String
        sText = ""
        If hlcur IsNot Nothing Then sText = hlcur.SelectedToText()
        If sText = "" AndAlso curHelp IsNot Nothing Then sText = curHelp.sText

        If sText = "" Then
            MessageBox.Show("Nothing to put in clipboard")
        Else
            System.Windows.Forms.Clipboard.SetText(sText)
        End If

    End Sub


    Private Sub picHelp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picHelp.MouseDown
        ' A left press puts both corners of the selection at the press point, giving an empty
        ' selection.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            hlcur.FirstPoint.X = e.Location.X
            hlcur.FirstPoint.Y = e.Location.Y
            hlcur.SecondPoint.X = e.Location.X
            hlcur.SecondPoint.Y = e.Location.Y
        End If
    End Sub

    ''' <summary>
    ''' While the left button is held, the selection's second corner follows the pointer, and the
    ''' panel scrolls 10 units toward the pointer when it leaves the visible area. For example, at
    ''' scroll 200 with the pointer at picture y 150, 150-200 is below 0, so the scroll moves to
    ''' 190. The scroll is clamped at 0 and at Maximum.
    ''' </summary>
    Private Sub picHelp_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picHelp.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            hlcur.SecondPoint.X = e.Location.X
            hlcur.SecondPoint.Y = e.Location.Y
            If e.Location.Y - sptHelp.Panel2.VerticalScroll.Value < 0 Then
                If sptHelp.Panel2.VerticalScroll.Value < 10 Then
                    sptHelp.Panel2.VerticalScroll.Value = 0
                Else
                    sptHelp.Panel2.VerticalScroll.Value -= 10
                End If
            End If
            If e.Location.Y - sptHelp.Panel2.VerticalScroll.Value > sptHelp.Panel2.Height Then
                If sptHelp.Panel2.VerticalScroll.Value + 10 > sptHelp.Panel2.VerticalScroll.Maximum Then
                    sptHelp.Panel2.VerticalScroll.Value = sptHelp.Panel2.VerticalScroll.Maximum
                Else
                    sptHelp.Panel2.VerticalScroll.Value += 10
                End If
            End If

            If curHelp IsNot Nothing Then
                Select Case curHelp.eHelpType
                    Case eHelpType.Product, eHelpType.Species
                        ' The selection is drawn into hlcur.bSel over the page's base bitmap:
                        ' helpB for reports, section 0's bitmap for forms.
                        HighlightReport(hlcur, helpB, eHighLight.SelectText)
                    Case Else
                        HighlightReport(hlcur, cForm(curHelp.FormID).cSect(0).bForm, eHighLight.SelectText)
                End Select

                picHelp.Image = hlcur.bSel
            End If
            sptHelp.Panel2.Invalidate()
        End If
        ' On form pages the hotspots are checked on every move, pressed or not. The first hotspot
        ' with draw text that contains the pointer sets the hand cursor and LinkTextID, and the
        ' return skips the reset below.
        If curHelp IsNot Nothing AndAlso curHelp.FormID <> -1 AndAlso curHelp.eHelpType <> eHelpType.Product AndAlso curHelp.eHelpType <> eHelpType.Species Then
            With cForm(curHelp.FormID).cSect(0)
                For i As Integer = 0 To .cHotSpots.GetUpperBound(0)
                    If .cHotSpots(i).DrawTextID <> -1 Then
                        If e.X >= .cHotSpots(i).Rect.Left AndAlso e.X <= .cHotSpots(i).Rect.Right AndAlso _
                            e.Y >= .cHotSpots(i).Rect.Top AndAlso e.Y <= .cHotSpots(i).Rect.Bottom Then
                            If picHelp.Cursor = Cursors.Default Then
                                picHelp.Cursor = Cursors.Hand
                                LinkTextID = .cHotSpots(i).DrawTextID
                            End If
                            Exit Sub
                        End If
                    End If
                Next i
            End With
        End If
        ' Outside every hotspot the cursor and link are reset.
        If picHelp.Cursor = Cursors.Hand Then
            picHelp.Cursor = Cursors.Default
            LinkTextID = -1
        End If
    End Sub


    ''' <summary>
    ''' Shows the selected history entry. Index 0 is the newest entry, so Next is enabled away from
    ''' index 0 and Previous is enabled away from the last entry.
    ''' </summary>
    Private Sub lstHistory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstHistory.SelectedIndexChanged
        If lstIndex.SelectedIndex <> -1 Then
            LoadPage(CType(lstHistory.SelectedItem, clsHelp), False)

            tsbNext.Enabled = lstHistory.SelectedIndex <> 0
            tsbPrev.Enabled = lstHistory.SelectedIndex <> lstHistory.Items.Count - 1
        End If
    End Sub

    Private Sub tsbNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNext.Click
        ' Next moves toward newer entries at lower indexes, and Back moves toward older entries at
        ' higher indexes.
        lstHistory.SelectedIndex -= 1
    End Sub

    Private Sub tsbBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrev.Click
        lstHistory.SelectedIndex += 1
    End Sub
    Private Sub picHelp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picHelp.MouseEnter
        sptHelp.Panel2.Select()
    End Sub

    Private Sub frmHelp_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Backspace goes back and Shift+Backspace goes forward, under the same limits as the
        ' buttons.
        If e.KeyValue = Keys.Back Then
            If e.Shift Then
                If tsbNext.Enabled Then lstHistory.SelectedIndex -= 1
            Else
                If tsbPrev.Enabled Then lstHistory.SelectedIndex += 1
            End If
        End If
    End Sub


    ''' <summary>
    ''' Prints one page of a form-based help page per call; report page types print nothing here.
    ''' PrinterAreaTop and PrinterPage carry the position between calls.
    ''' </summary>
    Private Sub prnForm_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles prnForm.PrintPage
        Dim hMargin As Integer = 0
        Dim vMargin As Integer = 0
        Dim pHeight As Integer
        Dim pSectID As Integer = 0
        If curHelp IsNot Nothing Then
            Select Case curHelp.eHelpType
                Case eHelpType.Book, eHelpType.Help, eHelpType.Activity
                    With cForm(curHelp.FormID).cSect(0)
                        pHeight = .PageHeight
                        PrinterPageCount = 0
                        ' Counts pages by taking page-sized steps off the form height until 100 or
                        ' less is left. A height of 2500 with 1000 per page goes 1500, 500, -500,
                        ' which gives 3.
                        Do Until pHeight <= 100
                            pHeight -= .PageSizeHeight
                            PrinterPageCount += 1
                        Loop
                        PrinterPage += 1

                        ' Adjust the page origin to the top left corner of the page.
                        ev.Graphics.ResetTransform()
                        ' Scaled by 0.1 the page unit becomes thousandths of an inch (a transform,
                        ' as Mono ignores PageScale). Hard
                        ' margins are in hundredths, so they are multiplied by -10 to shift
                        ' drawing back to the paper's corner. Preview has no hard margin, so no
                        ' shift is made there.
                        ev.Graphics.ScaleTransform(0.1F, 0.1F)
                        If prnForm.PrintController.IsPreview = False Then
                            hMargin = CInt(ev.PageSettings.HardMarginX * -10)
                            vMargin = CInt(ev.PageSettings.HardMarginY * -10)
                        End If
                        PrintForm(curHelp.FormID, pSectID, curHelp.Title, ev.Graphics, .PageSizeHeight, hMargin, vMargin)

                        ' The next page starts one page lower on the form. Pages continue while
                        ' that start is above the form's height.
                        PrinterAreaTop += .PageSizeHeight

                        ' Check to see if one or more pages are remaining
                        ev.HasMorePages = (PrinterAreaTop < .PageHeight)
                        ' If there are no more pages, reset the string position
                        ' to the beginning of the text to be printed.
                        If ev.HasMorePages = False Then
                            PrinterAreaTop = 0
                            PrinterPage = 0
                        End If
                    End With
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Prints one page of the current report per call. PrintReport is given the row to start at and
    ''' returns the next one, 0 when the report is done.
    ''' </summary>
    Private Sub prnReport_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles prnReport.PrintPage

        Dim PageHeight As Integer
        Dim hMargin As Integer = 0
        Dim vMargin As Integer = 0

        ' Paper size is in hundredths of an inch. The height minus 150 is scaled by 10 into the
        ' thousandths used after ScaleTransform. Landscape uses the width instead, so 850 wide
        ' paper gives (850-150)*10 = 7000.
        PageHeight = (prnReport.PrinterSettings.DefaultPageSettings.PaperSize.Height - 150) * 10
        If prnReport.DefaultPageSettings.Landscape Then PageHeight = (prnReport.PrinterSettings.DefaultPageSettings.PaperSize.Width - 150) * 10
        ' The page count is the bottom of the last row divided by the page height, plus one.
        PrinterPageCount = (repRows(repRows.GetUpperBound(0)).Top + repRows(repRows.GetUpperBound(0)).Height) \ PageHeight + 1


        PrinterPage += 1

        ' Adjust the page origin to the top left corner of the page.
        ev.Graphics.ResetTransform()
        ev.Graphics.ScaleTransform(0.1F, 0.1F)
        If prnReport.PrintController.IsPreview = False Then
            hMargin = CInt(ev.PageSettings.HardMarginX * -10)
            vMargin = CInt(ev.PageSettings.HardMarginY * -10)
        End If
        PrinterRow = PrintReport(ev.Graphics, PageHeight, hMargin, vMargin, PrinterRow, prnReport.DocumentName)
        PrinterAreaTop += PageHeight

        ' Check to see if one or more pages are remaining
        ev.HasMorePages = (PrinterRow <> 0)
        ' If there are no more pages, reset the string position
        ' to the beginning of the text to be printed.
        If ev.HasMorePages = False Then
            PrinterAreaTop = 0
            PrinterPage = 0
        End If
    End Sub


    ''' <summary>
    ''' Previews the current page. The species report is rebuilt only if the shared tables hold
    ''' another report. A product report is always rebuilt, because repType does not say which
    ''' product it holds. Reports print landscape and forms print portrait.
    ''' </summary>
    Private Sub tsbPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPreview.Click
        Dim PW As PrintPreviewDialog = New PrintPreviewDialog
        PW.Icon = Me.Icon
        Select Case curHelp.eHelpType
            Case eHelpType.Species
                If repType <> ePage.helpSpecies Then CreateSpeciesReport()
                prnReport.DocumentName = CStr(curHelp.Title)
                prnReport.DefaultPageSettings.Landscape = True
                PW.Document = prnReport
            Case eHelpType.Product
                CreateProductReport(curHelp.FormID)
                prnReport.DocumentName = CStr(curHelp.Title)
                prnReport.DefaultPageSettings.Landscape = True
                PW.Document = prnReport
            Case Else
                prnForm.DocumentName = curHelp.Title
                prnForm.DefaultPageSettings.Landscape = False
                PW.Document = prnForm
        End Select
        cWindowPP.Load(PW)
        PW.Text = "Print Preview"
        PW.ShowDialog()
        cWindowPP.Save(PW)

        PW.Dispose()

    End Sub

    ''' <summary>
    ''' The report is rebuilt before the dialog, so the shared tables match the page that is
    ''' printed.
    ''' </summary>
    Private Sub tsbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrint.Click
        Select Case curHelp.eHelpType
            Case eHelpType.Species
                If repType <> ePage.helpSpecies Then CreateSpeciesReport()
            Case eHelpType.Product
                CreateProductReport(curHelp.FormID)
        End Select

        If diaPrint.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Select Case curHelp.eHelpType
                Case eHelpType.Product, eHelpType.Species
                    prnReport.DocumentName = curHelp.Title
                    prnReport.DefaultPageSettings.Landscape = True
                    prnReport.Print()
                Case Else
                    prnForm.DocumentName = curHelp.Title
                    prnForm.DefaultPageSettings.Landscape = False
                    prnForm.Print()

            End Select
        End If
    End Sub


    ''' <summary>
    ''' Puts the page bitmap and the page's whole text into one data object, so the pasting program
    ''' can pick either format.
    ''' </summary>
    Private Sub tsmCopyAsImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCopyAsImage.Click
        Dim dobj As DataObject = New DataObject
        Select Case curHelp.eHelpType
            Case eHelpType.Product, eHelpType.Species
                dobj.SetData(DataFormats.Bitmap, helpB)
            Case Else
                dobj.SetData(DataFormats.Bitmap, cForm(curHelp.FormID).cSect(0).bForm)
        End Select
        dobj.SetData(DataFormats.Text, curHelp.sText)
        System.Windows.Forms.Clipboard.SetDataObject(dobj)
    End Sub

    ''' <summary>
    ''' Highlights the whole page in hlcur and shows the overlay.
    ''' </summary>
    Private Sub SelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click, tsmSelectAll.Click
        If curHelp IsNot Nothing Then
            Select Case curHelp.eHelpType
                Case eHelpType.Product, eHelpType.Species
                    HighlightReport(hlcur, helpB, eHighLight.SelectAll)
                Case Else
                    HighlightReport(hlcur, cForm(curHelp.FormID).cSect(0).bForm, eHighLight.SelectAll)
            End Select

            picHelp.Image = hlcur.bSel
        End If
        sptHelp.Panel2.Invalidate()


    End Sub

    Private Sub tsbReload_Click(sender As Object, e As EventArgs) Handles tsbReload.Click
        ' Draws the selected history entry again, forcing form pages to be read again from their
        ' files.
        LoadPage(CType(lstHistory.SelectedItem, clsHelp), True)
    End Sub


    Private Sub sptHelp_Panel2_Paint(sender As Object, e As PaintEventArgs) Handles sptHelp.Panel2.Paint

    End Sub
End Class
