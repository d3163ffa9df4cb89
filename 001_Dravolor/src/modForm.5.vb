' Builds and looks up the shared drawing resources (pens, colors and text alignments), records
' messages, lays out tab order, prints report pages, and runs in-place editing of input cells on
' the drawn form. Pens and colors are appended to growing module arrays and found again by
' uppercase name; a missed color lookup logs an error and falls back to index 0. StartEdit places
' a textbox or list over the cell being edited, and FinishEdit stores the new value, recalculates,
' redraws and clears the shared edit state. Option Compare Text makes the module's string = and
' Select Case tests case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Module modForm
    'controls drawing on forms

    Friend Const MaxVersion As Integer = 2099123199 'Dec 31, 2099

    'Variables for Input controls
    Friend colBorderTable As Color = Color.LightGray
    Friend colBorderHeader As Color = Color.Gray
    ''' <summary>
    ''' StartEdit shows this text for disabled inputs, after replacing the braced placeholder with
    ''' the current regime's model name.
    ''' </summary>
    Friend LockedVariableMessage As String = "This value is set by {GYMODEL} and cannot be changed here. Change it in {GYMODEL}."

    ''' <summary>
    ''' Parses a comma code of the form tag,name,color,width,dash (field 0 is ignored) and appends
    ''' one new pen, returning its index. For example "Pen,Error,Error" gives the name ERROR, the
    ''' color named Error, the default width 10 and a solid dash.
    ''' </summary>
    Private Function AddPen(ByVal sCode As String) As Integer

        Dim sString() As String
        ' The four extra commas make sure indexes 1 to 4 exist even when the code is short, so
        ' missing fields read as empty strings.
        sString = Split(sCode & ",,,,", ",")

        ' Width 10 is used when the width field is empty or not numeric; the print pen is always
        ' ten times the width used here.
        Dim dWidth As Single = 10
        If IsNumeric(sString(3)) Then dWidth = Convert.ToSingle(sString(3))

        ' Grows the shared array by one slot and keeps the earlier pens; the new pen sits at the
        ' upper bound, which is also the return value.
        ReDim Preserve cPen(cPen.GetUpperBound(0) + 1)
        cPen(cPen.GetUpperBound(0)) = New clsPen
        cPen(cPen.GetUpperBound(0)).Name = sString(1).ToUpper.Trim

        ' The two border keywords use fixed screen colors at the default pen width, while their
        ' print pens take the color named Normal at ten times the parsed width.
        Select Case sString(2)
            Case "CELLBORDER"
                cPen(cPen.GetUpperBound(0)).P = New Pen(colBorderTable)
                cPen(cPen.GetUpperBound(0)).PrintP = New Pen(cColor(GetColorID("Normal")).C, dWidth * 10)
            Case "HEADERBORDER"
                cPen(cPen.GetUpperBound(0)).P = New Pen(colBorderHeader)
                cPen(cPen.GetUpperBound(0)).PrintP = New Pen(cColor(GetColorID("Normal")).C, dWidth * 10)
            Case Else
                ' Any other value in field 2 is read as a color name; an unknown name logs an
                ' error and resolves to color index 0.
                cPen(cPen.GetUpperBound(0)).P = New Pen(cColor(GetColorID(sString(2))).C, dWidth)
                cPen(cPen.GetUpperBound(0)).PrintP = New Pen(cColor(GetColorID(sString(2))).C, dWidth * 10)
        End Select

        ' The dash style is applied only to the screen pen P, so PrintP keeps the default solid
        ' style. Anything other than the four keywords, including an empty field, gives a solid
        ' line.
        Select Case sString(4)
            Case "DASH"
                cPen(cPen.GetUpperBound(0)).P.DashStyle = Drawing2D.DashStyle.Dash
            Case "DASHDOT"
                cPen(cPen.GetUpperBound(0)).P.DashStyle = Drawing2D.DashStyle.DashDot
            Case "DASHDOTDOT"
                cPen(cPen.GetUpperBound(0)).P.DashStyle = Drawing2D.DashStyle.DashDotDot
            Case "DOT"
                cPen(cPen.GetUpperBound(0)).P.DashStyle = Drawing2D.DashStyle.Dot
            Case Else
                cPen(cPen.GetUpperBound(0)).P.DashStyle = Drawing2D.DashStyle.Solid
        End Select
        Return cPen.GetUpperBound(0)
    End Function

    ''' <summary>
    ''' Appends one named color from a code of the form tag,name,value, where the value is either a
    ''' #RRGGBB hex string or a system color name.
    ''' </summary>
    Private Sub AddColor(ByVal sCode As String)
        Dim sString() As String
        sString = Split(sCode & ",,,,", ",")
        ReDim Preserve cColor(cColor.GetUpperBound(0) + 1)
        cColor(cColor.GetUpperBound(0)) = New clsColor
        With cColor(cColor.GetUpperBound(0))
            .Name = sString(1).ToUpper.Trim
            If sString(2).StartsWith("#") Then
                .C = HexToColor(sString(2))
            Else
                ' If the named-color lookup throws, an error message is logged and the entry falls
                ' back to red, so the entry is still added.
                Try
                    .C = System.Drawing.Color.FromName(sString(2))
                Catch ex As Exception
                    AddMsg("Named Color not found: " & sCode, eMsgTyp.err)
                    .Name = .Name
                    .C = Color.Red
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Strips the # and surrounding spaces, then reads three two-digit hex pairs as fully opaque
    ''' RGB. For example "#1E90FF" gives r=30, g=144, b=255. Any length other than six logs an error
    ''' and returns red.
    ''' </summary>
    Friend Function HexToColor(hx As String) As Color
        Dim ret As Color
        hx = hx.Replace("#", "").Trim
        If hx.Length = 6 Then
            Dim r As Integer = Convert.ToInt32(hx.Substring(0, 2), 16)
            Dim g As Integer = Convert.ToInt32(hx.Substring(2, 2), 16)
            Dim b As Integer = Convert.ToInt32(hx.Substring(4, 2), 16)
            ret = Color.FromArgb(255, r, g, b)
        Else
            AddMsg("Invalid HEX Color: " & hx, eMsgTyp.err)
            ret = Color.Red
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Does a linear search for the first color whose stored uppercase name matches. On a miss it
    ''' logs the name and returns 0, so callers always get an index they can use, provided at least
    ''' one color exists.
    ''' </summary>
    Friend Function GetColorID(ByVal ColorName As String) As Integer

        ColorName = ColorName.ToUpper
        For x = 0 To cColor.GetUpperBound(0)
            If cColor(x).Name = ColorName Then
                Return x
            End If
        Next
        AddMsg("Color not found: " & ColorName, eMsgTyp.err)
        Return 0
    End Function

    ''' <summary>
    ''' Registers the fallback font, color, brush and pen named Error, and caches the Wingdings font
    ''' index. It also fills the three shared text alignments.
    ''' </summary>
    Friend Sub SetupError()
        AddFont("FONT,Error,Arial,12,b")
        AddFont("FONT,Wingdings,Wingdings,14")
        WingdingsFontID = GetFontID("Wingdings")
        ' The color must be added before the brush and pen, because the pen resolves "Error"
        ' through GetColorID and the brush code names the same color.
        AddColor("COLOR,Error,Red")
        AddBrush("BRUSH,Error,Solid,Error")
        AddPen("Pen,Error,Error")

        ' Align(0), Align(1) and Align(2) give left, centered and right text, all centered
        ' vertically.
        Align(0) = New StringFormat
        Align(0).Alignment = StringAlignment.Near
        Align(0).LineAlignment = StringAlignment.Center

        Align(1) = New StringFormat
        Align(1).Alignment = StringAlignment.Center
        Align(1).LineAlignment = StringAlignment.Center

        Align(2) = New StringFormat
        Align(2).Alignment = StringAlignment.Far
        Align(2).LineAlignment = StringAlignment.Center

    End Sub
    'adds a message to a variety of places, sets the message window and status strip. 
    Friend Sub AddMsg(ByVal MsgText As String, ByVal MsgTyp As eMsgTyp)
        ' Every message is kept in the shared list with the current form index and time stamp,
        ' whether or not any window exists yet.
        ReDim Preserve cMessages(cMessages.GetUpperBound(0) + 1)
        cMessages(cMessages.GetUpperBound(0)) = New clsMsg
        With cMessages(cMessages.GetUpperBound(0))
            .msg = MsgText
            .typ = MsgTyp
            .formID = curFormID
            .time = Now()
        End With
        If lblStat IsNot Nothing Then
            Select Case MsgTyp
                Case Is = eMsgTyp.warn
                    ' Ampersands are doubled so the label shows them literally instead of treating
                    ' them as mnemonic prefixes.
                    lblStat.Text = MsgText.Replace("&", "&&")
                Case Else
                    lblStat.Text = MsgText.Replace("&", "&&")

            End Select
        End If
        ' Selecting the newly added last item scrolls the message window to the newest entry.
        If fMsg IsNot Nothing Then
            fMsg.lstMsg.Items.Add(MsgText)
            fMsg.lstMsg.SelectedIndex = fMsg.lstMsg.Items.Count - 1
        End If
        If lblStat IsNot Nothing Then
            lblStat.Text = MsgText
            ' The status image is chosen by the numeric message type, so the eMsgTyp values must
            ' line up with the image positions in imgMsg.
            lblStat.Image = frmDravolor.imgMsg.Images(MsgTyp)
            ' DoEvents lets the status strip repaint right away, even while a long task is running
            ' on the UI thread.
            Application.DoEvents()

        End If
    End Sub

    ''' <summary>
    ''' Places each editable input into a coarse grid, then scans it row by row from left to right.
    ''' Each input is chained to the next one through nextContID(0) and to the previous one through
    ''' nextContID(1), and the last input wraps around to the first.
    ''' </summary>
    Private Sub OrderControls(ByVal FormID As Integer, ByVal SectID As Integer)
        'this function re-orders the controls for a given section so that they are in an orderly tab sequence.
        'iterates through the form from upper left working down columns and setting a order sequence from the lower left to top right.
        With cForm(FormID).cSect(SectID)
            Dim curRow As Integer
            Dim curCol As Integer
            Dim lastNum As Integer
            Dim firstNum As Integer
            Dim diffCol As Integer
            Dim RowInc As Integer = 10
            ' Grid cells are 10 units after dividing by formScale. Convert.ToInt32 rounds to
            ' nearest, with halves going to even, so PageHeight 1000 at formScale 1 gives 100
            ' rows.
            Dim cntRow As Integer = Convert.ToInt32(.PageHeight / formScale / RowInc)
            Dim cntCol As Integer = Convert.ToInt32(.PageSizeWidth / formScale / RowInc)
            ' VB array bounds are inclusive, so the grid has cntCol+1 columns and cntRow+1 rows;
            ' -1 marks an empty cell.
            Dim iCont(cntCol, cntRow) As Integer

            'blank out cont array
            For curRow = 0 To cntRow
                For curCol = 0 To cntCol
                    iCont(curCol, curRow) = -1
                Next
            Next

            For x = 0 To .cDrawInp.GetUpperBound(0)
                For y = 0 To 3
                    ' All four links are reset first, so locked or off-page inputs end up with no
                    ' neighbors. Slots 2 and 3 are only cleared here.
                    .cDrawInp(x).nextContID(y) = -1
                Next
                ' Details must be a clsDetailInput for the cast to succeed. Locked inputs are left
                ' out of the tab chain.
                If Not DirectCast(.cControl(.cDrawInp(x).ControlID).Details, clsDetailInput).InputType = eInputType.locked Then
                    If .cDrawInp(x).Region.X <= .PageSizeWidth Then
                        ' For example, an input at Y=45 and X=23 with formScale 1 lands in row 4
                        ' (4.5 rounds to even) and column 2.
                        curRow = Convert.ToInt32(.cDrawInp(x).Region.Y / formScale / RowInc)
                        curCol = Convert.ToInt32(.cDrawInp(x).Region.X / formScale / RowInc)
                        ' When two inputs round to the same cell, the later one moves right, so
                        ' both keep a slot and their order follows the array index.
                        Do While iCont(curCol, curRow) <> -1
                            curCol += 1
                        Loop
                        iCont(curCol, curRow) = x
                    End If
                End If
            Next

            firstNum = -1
            lastNum = -1
            diffCol = -1
            For curRow = 0 To cntRow
                For curCol = 0 To cntCol
                    If iCont(curCol, curRow) <> -1 Then
                        If firstNum = -1 Then
                            firstNum = iCont(curCol, curRow)
                        Else
                            .cDrawInp(iCont(curCol, curRow)).nextContID(1) = diffCol
                        End If
                        If diffCol <> -1 Then
                            .cDrawInp(diffCol).nextContID(0) = iCont(curCol, curRow)
                        End If
                        diffCol = iCont(curCol, curRow)
                        lastNum = iCont(curCol, curRow)
                    End If
                Next
            Next
            ' Closes the ring. With a single input, both of its links point to itself; with none,
            ' nothing is linked.
            If Not firstNum = -1 And Not lastNum = -1 Then
                .cDrawInp(firstNum).nextContID(1) = lastNum
                .cDrawInp(lastNum).nextContID(0) = firstNum
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the index of the form with this name and the highest version that does not exceed
    ''' Version, where -1 means the newest. For example, with versions 100, 200 and 300, a request
    ''' for 250 gives the index of version 200. The result is -1 when no version qualifies. Among
    ''' equal versions, the first one found is kept.
    ''' </summary>
    Friend Function GetFormID(ByVal FormName As String, ByVal Version As Integer) As Integer
        If Version = -1 Then Version = MaxVersion
        Dim LastVersion As Integer = -1
        For x = 0 To cForm.GetUpperBound(0)
            If cForm(x).FormName = FormName Then
                If cForm(x).FormVersion <= Version Then
                    If LastVersion = -1 OrElse cForm(x).FormVersion > cForm(LastVersion).FormVersion Then
                        LastVersion = x
                    End If
                End If
            End If
        Next
        Return LastVersion
    End Function

    ''' <summary>
    ''' Resets a regime to an empty state. Each global variable's field index is set to -1 (meaning
    ''' no user field yet), the lists become zero-length arrays, and the location gets default
    ''' factors.
    ''' </summary>
    Friend Sub SetupRGM(ByRef rgm As clsRegime)
        With rgm
            .filename = ""
            .path = ""
            ReDim .iFieldIndex(GlobalVars.GetUpperBound(0))
            For x = 0 To .iFieldIndex.GetUpperBound(0)
                .iFieldIndex(x) = -1
            Next
            ReDim .cSpecCode(-1)
            ReDim .cEconData(-1)
            ReDim .cEconDataPreOAF(-1)
            .cLocation.OAF1 = 1
            .cLocation.OAF2 = 1
            .cLocation.Slope = 10
        End With
    End Sub

    ''' <summary>
    ''' Resizes the product override cube to species × product types × largest subtype bound, and
    ''' keeps old values at the same indexes. The copy loops use the old bounds, so each new
    ''' dimension must be at least as large as the old one.
    ''' </summary>
    Friend Sub resizeOverrides(ByRef eco As clsEconomics)
        Dim tmp(,,) As Double
        Dim tmp2() As Double
        Dim numST As Integer

        ' Snapshots the current arrays, because the ReDim below is done without Preserve and
        ' clears them.
        ReDim tmp(eco.ProductOverrides.GetUpperBound(0), eco.ProductOverrides.GetUpperBound(1), eco.ProductOverrides.GetUpperBound(2))
        ReDim tmp2(eco.ProductAdjustments.GetUpperBound(0))
        For x = 0 To tmp.GetUpperBound(0)
            For y = 0 To tmp.GetUpperBound(1)
                For z = 0 To tmp.GetUpperBound(2)
                    tmp(x, y, z) = eco.ProductOverrides(x, y, z)
                Next
            Next
        Next
        For x = 0 To tmp2.GetUpperBound(0)
            tmp2(x) = eco.ProductAdjustments(x)
        Next
        numST = 0
        For x = 0 To cProductTypes.GetUpperBound(0)
            ' numST becomes the largest SubType upper bound among all product types. It starts at
            ' 0, so the third dimension always has at least one slot.
            If cProductTypes(x).SubType.GetUpperBound(0) > numST Then numST = cProductTypes(x).SubType.GetUpperBound(0)
        Next
        ReDim eco.ProductOverrides(cSpecies.GetUpperBound(0), cProductTypes.GetUpperBound(0), numST)
        ReDim eco.ProductAdjustments(cProductTypes.GetUpperBound(0))

        For x = 0 To tmp.GetUpperBound(0)
            For y = 0 To tmp.GetUpperBound(1)
                For z = 0 To tmp.GetUpperBound(2)
                    eco.ProductOverrides(x, y, z) = tmp(x, y, z)
                Next
            Next
        Next
        ' New adjustment slots default to 1, and the loop below then restores the earlier values
        ' over the matching indexes.
        For x = 0 To eco.ProductAdjustments.GetUpperBound(0)
            eco.ProductAdjustments(x) = 1D
        Next

        For x = 0 To tmp2.GetUpperBound(0)

            eco.ProductAdjustments(x) = tmp2(x)
        Next
    End Sub

    ''' <summary>
    ''' Initializes a fresh economics record. The header is stamped with the application name,
    ''' version and current time, harvest settings get starting values, field indexes get -1, and
    ''' there is one blank result per global calculation.
    ''' </summary>
    Friend Sub SetupECO(ByRef eco As clsEconomics)
        With eco
            .Header = New clsHeader
            .Header.Name = ""
            .Header.Path = ""
            .Header.ProgramName = Application.ProductName
            .Header.ProgramVersion = Application.ProductVersion
            .Header.CreatedOn = Now()
            .Header.CreatedBy = ""
            .Header.ModifiedOn = .Header.CreatedOn
            .Header.ModifiedBy = ""
            .HarvRow = -1
            .HarvMode = eHarvAgeMode.MAI
            .HarvAge = 0
            .curProductID = 0


            ReDim .iFieldIndex(GlobalVars.GetUpperBound(0))

            For x = 0 To .iFieldIndex.GetUpperBound(0)
                .iFieldIndex(x) = -1
            Next
            ' resizeOverrides reads the existing ProductOverrides and ProductAdjustments bounds,
            ' so both arrays must already be allocated before this call.
            resizeOverrides(eco)

            ' Reallocates the adjustments and sets each one to 1, which replaces the values that
            ' resizeOverrides just copied back.
            ReDim .ProductAdjustments(cProductTypes.GetUpperBound(0))
            For x = 0 To cProductTypes.GetUpperBound(0)
                .ProductAdjustments(x) = 1
            Next

            ReDim .cCalcResults(GlobalCalc.GetUpperBound(0))
            For x = 0 To .cCalcResults.GetUpperBound(0)
                .cCalcResults(x) = New clsCalc
                .cCalcResults(x).sValue = ""
                .cCalcResults(x).dValue = 0
                .cCalcResults(x).Changed = False
            Next

        End With

    End Sub

    ''' <summary>
    ''' Draws report rows from StartRow onward until the next row would pass the print area. It
    ''' returns that row's index so the next page can resume from it, or 0 once every row is
    ''' printed.
    ''' </summary>
    Friend Function PrintReport(ByVal g As Graphics, ByVal PrintAreaHeight As Integer, ByVal XOffset As Integer, ByVal YOffset As Integer, ByVal StartRow As Integer, ByVal Title As String) As Integer
        Dim x As Integer
        Dim rec As Rectangle

        Dim topMargin As Integer = 750
        Dim leftMargin As Integer = 500
        Dim PaperWidth As Integer = 8500
        Dim PaperHeight As Integer = 11000

        Dim Scale As Double = 1
        Dim MaxWidth As Integer
        For x = 0 To repTabs.GetUpperBound(0)
            ' The right edge of a tab set is the left position of its last column plus that
            ' column's width; MaxWidth is the widest right edge across all tab sets.
            If repTabs(x).Left(repTabs(x).Left.GetUpperBound(0)) + repTabs(x).Width(repTabs(x).Left.GetUpperBound(0)) > MaxWidth Then
                MaxWidth = repTabs(x).Left(repTabs(x).Left.GetUpperBound(0)) + repTabs(x).Width(repTabs(x).Left.GetUpperBound(0))
            End If
        Next

        ' A print-area height of exactly 7000 switches the page to the swapped (landscape)
        ' dimensions.
        If PrintAreaHeight = 7000 Then
            PaperWidth = 11000
            PaperHeight = 8500
        End If

        ' Column widths are shrunk to fit within the paper width minus 1000. For example, MaxWidth
        ' 9000 on portrait paper gives Scale = 7500/9000 ≈ 0.83. Only widths are scaled; row
        ' heights are not.
        If MaxWidth > PaperWidth - 1000 Then
            Scale = (PaperWidth - 1000) / MaxWidth
        End If

        If Scale <> 1 Then
            For x = 0 To cFont.GetUpperBound(0)
                UpdateFont(cFont(x), Scale)
            Next
        End If

        ' The footer is drawn first, so it appears on every page this call produces.
        PrintFooter(g, Title, PrintAreaHeight, PaperWidth, PaperHeight, leftMargin, topMargin, XOffset, YOffset)

        rec.Y = topMargin + YOffset


        For i = StartRow To repRows.GetUpperBound(0)
            rec.Height = repRows(i).Height
            ' The row that does not fit is not drawn; its index is returned as the start row for
            ' the next page.
            If rec.Y + rec.Height > PrintAreaHeight + topMargin + YOffset Then
                Return i
            End If
            rec.X = leftMargin + XOffset
            ' Only columns that have both text and a width are drawn, so a row with fewer texts
            ' than its tab set stops early.
            For j = 0 To Math.Min(repRows(i).Text.GetUpperBound(0), repTabs(repRows(i).TabsID).Width.GetUpperBound(0))
                rec.Width = repTabs(repRows(i).TabsID).Width(j) * Scale
                With repCell(repRows(i).RepCellID(j))
                    ' -1 in FillBrushID or BorderPenID means no fill or no border for that cell.
                    If Not .FillBrushID = -1 Then
                        g.FillRectangle(cBrush(.FillBrushID).printB, rec)
                    End If
                    If Not repRows(i).Text(j) = "" Then
                        g.DrawString(repRows(i).Text(j), cFont(.FontID).PrintF, cBrush(.FontBrushID).B, rec, .HAlign)
                    End If
                    If Not .BorderPenID = -1 Then g.DrawRectangle(cPen(.BorderPenID).PrintP, rec)
                End With
                rec.X += rec.Width
            Next
            rec.Y += repRows(i).Height
        Next
        If Not Scale = 1 Then
            For x = 0 To cFont.GetUpperBound(0)
                UpdateFont(cFont(x), 0.9)
            Next
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Draws a rule across the page at the bottom margin plus 50, then writes the title at the left
    ''' margin, the print time centered, and "Page n of m" right-aligned. For example, with paper
    ''' width 8500 and margin 500, the rule runs from 500 to 8000 plus the offset.
    ''' </summary>
    Friend Sub PrintFooter(ByVal g As Graphics, ByVal title As String, ByVal PrintAreaHeight As Integer, ByVal PaperWidth As Integer, ByVal PaperHeight As Integer, ByVal MarginLeftRight As Integer, ByVal MarginTopBot As Integer, ByVal Xoffset As Integer, ByVal Yoffset As Integer)
        Dim P As PointF
        P = New PointF
        Dim W As Single = 0


        ' The page numbers come from the shared PrinterPage and PrinterPageCount, which must be
        ' set before each page is printed.
        Dim s2 As String = "Page " & String.Format("{0:d} of {1:d}", PrinterPage, PrinterPageCount)
        Dim s3 As String = "Printed On: " & Now().ToString("MMMM d, yyyy") & " at " & Now().ToString("h:mm:ss tt")

        Dim FontID As Integer = GetFontID("Header")
        Dim bottomMargin As Integer = 50

        g.DrawLine(cPen(GetPenID("HeadFoot")).PrintP, Xoffset + MarginLeftRight, Yoffset + bottomMargin + PaperHeight - MarginTopBot, Xoffset + PaperWidth - MarginLeftRight, Yoffset + bottomMargin + PaperHeight - MarginTopBot)

        P.X = Xoffset + MarginLeftRight
        P.Y = Yoffset + bottomMargin + PaperHeight - MarginTopBot + cFont(FontID).VertOffset
        g.DrawString(title, cFont(FontID).PrintF, BrushHeadFoot, P)

        W = MeasureText(s3, cFont(FontID).PrintF, g).Width
        P.X = (PaperWidth - W) / 2 + Xoffset
        g.DrawString(s3, cFont(FontID).PrintF, BrushHeadFoot, P)

        W = MeasureText(s2, cFont(FontID).PrintF, g).Width
        P.X = PaperWidth - W + Xoffset - MarginLeftRight
        g.DrawString(s2, cFont(FontID).PrintF, BrushHeadFoot, P)
    End Sub

    ''' <summary>
    ''' Commits the cell being edited. It does nothing when no edit is open, so calling it twice is
    ''' harmless. "{none}" is a marker meaning no change: when newValue still holds it at the end,
    ''' nothing is stored or recalculated.
    ''' </summary>
    Friend Sub FinishEdit(ByVal clicked As Boolean, ByVal txtEdit As TextBox, ByVal lstEdit As ListBox, ByVal pnlForm As Panel)
        Dim newValue As String
        Dim newDisplay As String
        Dim iList As clsListItem
        Dim tempIndex As Integer
        Dim tempVal As String

        If edtInputDetails IsNot Nothing Then
            newValue = "{none}" 'the record wasn't changed.
            newDisplay = ""
            Select Case edtInputDetails.InputType
                Case eInputType.text, eInputType.numeric
                    newValue = txtEdit.Text
                    txtEdit.Visible = False
                Case eInputType.Checkbox
                    ' A checkbox toggles only on a click. It reads the current value from the
                    ' economics user fields first and from the regime only when the economics
                    ' record has no field. A value equal to the first list key flips to the second
                    ' key, any other value flips to the first, and no stored value starts at the
                    ' first key.
                    If clicked Then
                        tempIndex = -1
                        tempVal = ""
                        If cECO(curEcoID).iFieldIndex(edtGlobalID) <> -1 Then
                            tempIndex = cECO(curEcoID).iFieldIndex(edtGlobalID)
                            tempVal = cECO(curEcoID).cUserField(tempIndex).Value
                        ElseIf cRGM(curRgmID).iFieldIndex(edtGlobalID) <> -1 Then
                            tempIndex = cRGM(curRgmID).iFieldIndex(edtGlobalID)
                            tempVal = cRGM(curRgmID).cUserField(tempIndex).Value
                        End If

                        If tempIndex <> -1 Then
                            If tempVal = edtInputDetails.ListItems(0).Key Then
                                newValue = edtInputDetails.ListItems(1).Key
                            Else
                                newValue = edtInputDetails.ListItems(0).Key
                            End If
                        Else
                            newValue = edtInputDetails.ListItems(0).Key
                        End If
                    End If
                Case eInputType.list, eInputType.Method
                    ' A list commits only when an item is selected; the key is stored and the item
                    ' text is used for display.
                    If lstEdit.SelectedIndex <> -1 Then
                        iList = lstEdit.SelectedItem
                        newValue = iList.Key
                        newDisplay = iList.Text
                    End If
                    lstEdit.Visible = False
                Case eInputType.locked
                Case eInputType.PlaceHolder
            End Select

            If Not newValue = "{none}" Then
                ' The value is always written into the economics record, even when it was read
                ' from the regime. The activity template is then rebuilt, recalculated and redrawn
                ' in this order, so costs reflect the new value.
                AddUserValue(cECO(curEcoID), edtGlobalID, newValue, newDisplay)
                setupActTemp(cECO(curEcoID), cRGM(curRgmID))
                ReCalcActivity(curActivityID, cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
                frmDravolor.DrawCosts(cECO(curEcoID), cRGM(curRgmID), cDIS(curDisID))
                frmDravolor.pnlForm.Refresh()
            End If
            ' Clearing the edit state to Nothing and -1 marks that no edit is open for the next
            ' StartEdit or FinishEdit call.
            edtInputDetails = Nothing
            edtInputID = -1
            edtGlobalID = -1
            edtSectionID = -1
            pnlForm.Select()
        End If
    End Sub
    ''' <summary>
    ''' On scroll, any open edit is committed without a click, so checkboxes are not toggled; the
    ''' form is then redrawn at the new scroll positions.
    ''' </summary>
    Friend Sub scrCutblock(ByVal txtEdit As TextBox, ByVal lstEdit As ListBox, ByVal pnlForm As Panel, ByVal ShowDetails As Boolean)
        FinishEdit(False, txtEdit, lstEdit, pnlForm)
        DrawRegion(pnlForm.Bounds(), HorzScrollPos, VertScrollPos, bComp)
    End Sub


    ''' <summary>
    ''' The bar is enabled only when the content is taller than the panel. The current value is
    ''' clamped so the view cannot scroll past the end. For example, Max 1500 with a 600-high panel
    ''' gives LargeChange 600, and any value above 900 is pulled back to 900.
    ''' </summary>
    Friend Sub SetupScroll(ByVal scrBar As ScrollBar, ByVal pnlForm As Panel, ByVal Max As Integer)
        scrBar.Enabled = False
        scrBar.Minimum = 0
        scrBar.Maximum = Math.Max(0, Max)
        If scrBar.Maximum > pnlForm.Height Then
            scrBar.LargeChange = pnlForm.Height
            scrBar.SmallChange = 10
            scrBar.Enabled = True
        End If
        If scrBar.Value > scrBar.Maximum - pnlForm.Height Then
            scrBar.Value = Math.Max(0, scrBar.Maximum - pnlForm.Height)
            VertScrollPos = scrBar.Value
        End If
        scrBar.Visible = True
    End Sub

    ''' <summary>
    ''' Opens an editor over the selected cell. Screen position is the cell rectangle minus the
    ''' scroll positions plus the form offsets. edtDrawInput must be set before this call; a
    ''' disabled input only shows the locked message.
    ''' </summary>
    Friend Sub StartEdit(ByVal Clicked As Boolean, ByVal txtEdit As TextBox, ByVal lstEdit As ListBox, ByVal pnlForm As Panel)
        Dim lValue As String
        lValue = ""
        If edtDrawInput.Disabled Then
            MessageBox.Show(LockedVariableMessage.Replace("{GYMODEL}", cRGM(curRgmID).GYModelName))
            Exit Sub
        End If

        If edtInputDetails IsNot Nothing Then
            lValue = GetUserValue(cECO(curEcoID), cRGM(curRgmID), edtGlobalID)

            Select Case edtInputDetails.InputType
                Case eInputType.locked
                Case eInputType.PlaceHolder
                Case eInputType.text, eInputType.numeric
                    txtEdit.Top = edtCellRect.Top - VertScrollPos + formYoffset
                    txtEdit.Width = edtCellRect.Width + 1
                    txtEdit.Left = edtCellRect.Left - HorzScrollPos + formXoffset
                    txtEdit.Height = edtCellRect.Height + 2
                    txtEdit.Text = lValue
                    txtEdit.TextAlign = HorizontalAlignment.Left
                    ' The existing text is fully selected so that typing replaces it.
                    txtEdit.SelectionStart = 0
                    txtEdit.SelectionLength = txtEdit.TextLength
                    txtEdit.Visible = True
                    txtEdit.Select()
                Case eInputType.Checkbox
                    ' Checkboxes have no editor of their own; they are committed straight away,
                    ' and the Clicked flag decides whether they toggle.
                    FinishEdit(Clicked, txtEdit, lstEdit, pnlForm)
                Case eInputType.list, eInputType.Method
                    ' The list drops just below the cell instead of covering it.
                    lstEdit.Top = edtCellRect.Top + edtCellRect.Height - VertScrollPos + formYoffset
                    lstEdit.Width = edtCellRect.Width + 1
                    lstEdit.Left = edtCellRect.Left - HorzScrollPos + formXoffset
                    lstEdit.Items.Clear()
                    If edtInputDetails.InputType = eInputType.Method Then
                        For x = 0 To cActTemp(curActivityID).cMethods.GetUpperBound(0)
                            ' For Method inputs, the list holds the activity's method sections,
                            ' and each key is the method's index as a string.
                            lstEdit.Items.Add(New clsListItem(cActTemp(curActivityID).cMethods(x).SectionName, x.ToString))
                        Next
                    Else
                        lstEdit.Items.AddRange(edtInputDetails.ListItems)
                    End If
                    ' The current value is preselected by exact text match; when there is no
                    ' match, the index is -1 and nothing is selected.
                    lstEdit.SelectedIndex = lstEdit.FindStringExact(lValue)
                    lstEdit.Visible = True
                    lstEdit.Select()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Draws the activity's results in two passes: first section 0 of its header form, then its
    ''' current method section of its main form. In each pass, only results whose top lies above a
    ''' cutoff height are drawn, and the cutoff depends on ExpandLevel.
    ''' </summary>
    Friend Sub DrawAllResults(ByRef eco As clsEconomics, ByRef rgm As clsRegime, ByVal ActID As Integer)
        'use the .ExpandLevel to determine how to shorten the form
        formXoffset = 0
        formYoffset = 0
        Dim n As Integer
        Dim s As Integer
        Dim end_y As Integer = 0
        'draw results from the activity form
        n = cActTemp(ActID).FormHeaderID
        s = 0
        ' The header is cut at its first "more" position unless the activity is expanded or the
        ' section has no such positions; in those cases the full page height is used.
        If cActTemp(ActID).ExpandLevel > 0 Or cForm(n).cSect(s).MorePosition.GetUpperBound(0) = -1 Then
            end_y = cForm(n).cSect(s).PageHeight
        Else
            end_y = cForm(n).cSect(s).MorePosition(0)
        End If
        For x = 0 To cForm(n).cSect(s).cDrawResult.GetUpperBound(0)
            If cForm(n).cSect(s).cDrawResult(x).Region.Y < end_y Then
                DrawSingleResult(eco, rgm, x, cActTemp(ActID).curOffsetHeader.X, cActTemp(ActID).curOffsetHeader.Y, False, cForm(n).cSect(s), ActID)
            End If
        Next
        'draw results from the form
        n = cActTemp(ActID).FormID
        s = cActTemp(ActID).curMethodSection
        If Not s = -1 Then
            ' Level 0 gives a cutoff of 0, so no method results are drawn; level 1 cuts at the
            ' first "more" position, or at 0 if there is none; level 2 draws the full section.
            Select Case cActTemp(ActID).ExpandLevel
                Case Is = 0
                    end_y = 0
                Case Is = 1
                    If cForm(n).cSect(s).MorePosition.GetUpperBound(0) < 0 Then
                        end_y = 0
                    Else
                        end_y = cForm(n).cSect(s).MorePosition(0)
                    End If
                Case Is = 2
                    end_y = cForm(n).cSect(s).PageHeight
            End Select

            For x = 0 To cForm(n).cSect(s).cDrawResult.GetUpperBound(0)
                If cForm(n).cSect(s).cDrawResult(x).Region.Y < end_y Then
                    DrawSingleResult(eco, rgm, x, cActTemp(ActID).curOffsetForm.X, cActTemp(ActID).curOffsetForm.Y, False, cForm(n).cSect(s), ActID)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Makes a form section current and recreates the composite bitmap at the size of that
    ''' section's bitmap. Invalid indexes leave the current form unchanged. The section's bForm must
    ''' already exist.
    ''' </summary>
    Friend Sub SetCurForm(ByVal FormID As Integer, ByVal SectID As Integer)
        If FormID = -1 Then Exit Sub
        If FormID > cForm.GetUpperBound(0) Then Exit Sub
        If SectID > cForm(FormID).cSect.GetUpperBound(0) Then Exit Sub
        curFormID = FormID
        curSectionID = SectID
        If bComp IsNot Nothing Then
            ' The old bitmap is disposed before it is replaced, so its GDI memory is released
            ' instead of waiting for garbage collection.
            bComp.Dispose()
        End If
        bComp = New Bitmap(cForm(FormID).cSect(SectID).bForm.Width, cForm(FormID).cSect(SectID).bForm.Height)
        gComp = Graphics.FromImage(bComp)
    End Sub

    ''' <summary>
    ''' Creates the section bitmap only when none exists, sized by page size divided by formScale
    ''' and rounded, plus one pixel. For example, width 850 at formScale 2 gives 426 pixels.
    ''' </summary>
    Friend Sub CreateFormBitmap(ByVal FormID As Integer, ByVal SectID As Integer, ByRef bForm As Bitmap)
        If bForm Is Nothing Then
            bForm = New Bitmap(Convert.ToInt32(cForm(FormID).cSect(SectID).PageSizeWidth / formScale) + 1, Convert.ToInt32(cForm(FormID).cSect(SectID).PageHeight / formScale) + 1)
        End If
    End Sub
End Module
