' Turns a form section's layout records into three outputs: plain text, printed pages and an
' on-screen bitmap. A last function dumps a ListView as tab-separated text. Every path reads the
' same per-section arrays of draw records (inserts, text, images, results, shapes, inputs) held in
' cForm(FormID).cSect(SectID), and styles each record through its control's pen, font and brush
' IDs in the shared cPen, cFont and cBrush tables. Method inserts point to another section, so
' TextForm and DrawForm recurse into it and PrintForm prints it shifted by the insert's region.
' Printing works one band at a time, and DrawForm rebuilds the section's hotspots as it draws.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Text

Partial Module modForm

    'Object Records

#Region "Get Text"
    ''' <summary>
    ''' Builds the section's plain text in a fixed order: inserts first, then the text runs, then
    ''' image titles. Method inserts recurse into the referenced section and are wrapped in line
    ''' breaks. Table inserts become a tab-separated header line followed by one line per row. Other
    ''' insert types add nothing.
    ''' </summary>
    Friend Function TextForm(ByVal FormID As Integer, ByVal SectID As Integer) As String
        Dim strText As New Text.StringBuilder
        With cForm(FormID).cSect(SectID)
            For f = 0 To .cDrawInsert.GetUpperBound(0)
                Select Case .cDrawInsert(f).InsertType
                Case eInsertType.Method
                    strText.AppendLine()
                    strText.Append(TextForm(FormID, .cDrawInsert(f).SectID))
                    strText.AppendLine()
                Case eInsertType.Table
                    ' Table data is indexed (column, row), so the first dimension's upper bound
                    ' gives the last column and the second the last row. For a 2-column, 3-row
                    ' table the bounds are (1, 2), giving one header line and three data lines.
                    With GetTable(FormID, .cDrawInsert(f).SectID)
                        strText.AppendLine()
                        For col = 0 To .Data.GetUpperBound(0)
                            ' The tab goes before every column but the first, so a line never
                            ' starts or ends with a separator.
                            If col <> 0 Then strText.Append(vbTab)
                            ' A ColLookupID of -1 means the column holds its own header and data.
                            ' Any other value selects a lookup column, whose header and cell
                            ' values are used instead. The same rule applies to the data rows
                            ' below and to both table renderers.
                            If .ColLookupID(col) = -1 Then
                                strText.Append(.Header(col))
                            Else
                                strText.Append(.LookupColHeader(.ColLookupID(col)))
                            End If
                        Next
                        strText.AppendLine()
                        For r = 0 To .Data.GetUpperBound(1)
                            For col = 0 To .Data.GetUpperBound(0)
                                If col <> 0 Then strText.Append(vbTab)
                                If .ColLookupID(col) = -1 Then
                                    strText.Append(.Data(col, r))
                                Else
                                    strText.Append(.LookupData(.ColLookupID(col), r))
                                End If
                            Next
                            strText.AppendLine()
                        Next
                    End With
                End Select
            Next
            'text section
            For f = 0 To .cDrawText.GetUpperBound(0)
                ' Text runs are joined with a space unless a run ends a paragraph, which ends the
                ' line instead. Runs "Hello" and "world", with the second ending a paragraph, give
                ' "Hello world" followed by a line break.
                strText.Append(.cDrawText(f).Text)
                If .cDrawText(f).EndOfParagraph Then
                    strText.AppendLine()
                Else
                    strText.Append(" ")
                End If
            Next

            ' A line break separates the text from the image titles, which follow one per line.
            strText.AppendLine()
            'image
            For f = 0 To .cDrawImage.GetUpperBound(0)
                strText.AppendLine(.cDrawImage(f).Title)
            Next

        End With
        Return strText.ToString()
    End Function
#End Region
#Region "Print"
    ''' <summary>
    ''' Prints one page band of a section: the footer, the section's own elements, then each Method
    ''' insert's section shifted by the insert's region. The band covers section Y values from
    ''' PrinterAreaTop up to, but not including, PrinterAreaTop plus PrintAreaHeight. Method inserts
    ''' are followed one level deep here, and tables are drawn inside PrintFormPage.
    ''' </summary>
    Friend Sub PrintForm(ByVal FormID As Integer, ByVal SectID As Integer, ByVal Title As String, ByVal g As Graphics, ByVal PrintAreaHeight As Integer, ByVal XOffset As Integer, ByVal YOffset As Integer)
        ' PrintScale is fixed at 1, so every division by it leaves the value unchanged; the same
        ' holds in PrintFormPage.
        Dim PrintScale As Integer = 1
        With cForm(FormID).cSect(SectID)
            Dim c As clsControl
            PrintFooter(g, Title, PrintAreaHeight, .PaperSizeWidth, .PaperSizeHeight, .MarginLeftRight, .MarginTopBottom, XOffset, YOffset)
            ' Offsets 0, 0 place the section's own elements at their stored positions; the nested
            ' sections below pass the insert's X and Y instead.
            PrintFormPage(g, FormID, SectID, PrinterAreaTop, PrinterAreaTop + PrintAreaHeight, XOffset, YOffset, 0, 0)
            Dim r As RectangleF
            For f = 0 To .cDrawInsert.GetUpperBound(0)
                c = .cControl(.cDrawInsert(f).ControlID)
                r.X = (.cDrawInsert(f).Region.X + XOffset + .MarginLeftRight) / PrintScale
                r.Y = (.cDrawInsert(f).Region.Y + YOffset + .MarginTopBottom - PrinterAreaTop) / PrintScale
                r.Width = .cDrawInsert(f).Region.Width / PrintScale
                r.Height = .cDrawInsert(f).Region.Height / PrintScale

                Select Case .cDrawInsert(f).InsertType
                Case eInsertType.Method
                    ' The inserted section is tested against the same band after adding the
                    ' insert's Y. A nested element at Y 200 inside an insert at Y 900 is therefore
                    ' treated as being at 1100.
                    PrintFormPage(g, FormID, .cDrawInsert(f).SectID, PrinterAreaTop, PrinterAreaTop + PrintAreaHeight, XOffset, YOffset, .cDrawInsert(f).Region.X, .cDrawInsert(f).Region.Y)
                End Select
            Next

        End With
    End Sub
    ''' <summary>
    ''' Draws the part of one section that falls in the band [Top, Bottom) onto the printer
    ''' graphics. RegionX and RegionY shift the whole section, so a nested section can be printed
    ''' inside its insert. Elements are painted in the order images, text, results, shapes, tables,
    ''' inputs, so later kinds cover earlier ones where they overlap. Only an element's top edge is
    ''' tested, so one starting just above Bottom prints whole even if it runs past the band.
    ''' </summary>
    Friend Sub PrintFormPage(ByRef g As Graphics, ByVal FormID As Integer, ByVal SectID As Integer, ByVal Top As Integer, ByVal Bottom As Integer, ByVal Xoffset As Integer, ByVal Yoffset As Integer, ByVal RegionX As Single, ByVal RegionY As Single)
        Dim c As clsControl
        Dim t As PointF = New Point
        Dim PrintScale As Integer = 1
        Dim width As Single = 0
        Dim height As Single = 0
        With cForm(FormID).cSect(SectID)
            'Image/Text
            Dim r As RectangleF
            Dim fw As RectangleF
            For f = 0 To .cDrawImage.GetUpperBound(0)
                ' The band test uses the shifted top edge only, and the same test guards every
                ' element kind below.
                If .cDrawImage(f).Region.Y + RegionY >= Top And .cDrawImage(f).Region.Y + RegionY < Bottom Then
                    c = .cControl(.cDrawImage(f).ControlID)
                    r.X = (.cDrawImage(f).Region.X + Xoffset + .MarginLeftRight + RegionX) / PrintScale
                    ' Subtracting PrinterAreaTop moves the band's top to the page's top margin.
                    ' Example: band 1000 to 2000, element Y 1500, YOffset 50, MarginTopBottom 100
                    ' prints at 1500 + 50 + 100 - 1000 = 650. An element at Y 2000 fails the test
                    ' and belongs to the next band.
                    r.Y = (.cDrawImage(f).Region.Y + Yoffset + .MarginTopBottom - PrinterAreaTop + RegionY) / PrintScale
                    r.Width = .cDrawImage(f).Region.Width / PrintScale
                    r.Height = .cDrawImage(f).Region.Height / PrintScale
                    ' The bitmap is loaded from ImagePath plus the stored file name each time it
                    ' prints and is disposed after drawing. The Bitmap constructor throws if that
                    ' file cannot be opened.
                    Dim bm As New Bitmap(ImagePath & .cDrawImage(f).Filename)
                    g.DrawImage(bm, r)
                    ' A PenID of 0 draws no border; any other ID picks the border pen from cPen.
                    If c.PenID <> 0 Then
                        g.DrawRectangle(cPen(c.PenID).P, r.X, r.Y, r.Width, r.Height)
                    End If
                    bm.Dispose()
                End If
            Next
            For f = 0 To .cDrawText.GetUpperBound(0)
                If .cDrawText(f).Region.Y + RegionY >= Top And .cDrawText(f).Region.Y + RegionY < Bottom Then
                    c = .cControl(.cDrawText(f).ControlID)
                    ' The font's VertOffset is added to Y before scaling, and TextOffset is added
                    ' afterwards to both X and Y.
                    t.X = (.cDrawText(f).Region.X + Xoffset + .MarginLeftRight + RegionX) / PrintScale + TextOffset
                    t.Y = (.cDrawText(f).Region.Y + Yoffset + .MarginTopBottom - PrinterAreaTop + cFont(c.FontID).VertOffset + RegionY) / PrintScale + TextOffset
                    fw = MeasureText(.cDrawText(f).Text, cFont(c.FontID).PrintF, g)
                    ' For right or middle alignment the stored X is the right edge or the centre,
                    ' so the measured width is subtracted in full or by half. With X 500 and a
                    ' text width of 120, right alignment starts at 380 and middle at 440. Left
                    ' alignment keeps X.
                    Select Case c.Align
                    Case eAlign.Right : t.X = t.X - fw.Width
                    Case eAlign.Middle : t.X = t.X - fw.Width / 2
                    End Select
                    ' Link text prints in the font's link variant with BrushLink; other text uses
                    ' the control's print font and brush. The cast needs c.Details to be a
                    ' clsDetailText for every text record.
                    If CType(c.Details, clsDetailText).LinkType = eLinkType.None Then
                        g.DrawString(.cDrawText(f).Text, cFont(c.FontID).PrintF, cBrush(c.FontBrushID).B, t)
                    Else
                        g.DrawString(.cDrawText(f).Text, cFont(c.FontID).PrintFlink, BrushLink, t)
                    End If
                End If
            Next
            For f = 0 To .cDrawResult.GetUpperBound(0)
                If .cDrawResult(f).Region.Y + RegionY >= Top And .cDrawResult(f).Region.Y + RegionY < Bottom Then
                    c = .cControl(.cDrawResult(f).ControlID)
                    t.X = (.cDrawResult(f).Region.X + Xoffset + .MarginLeftRight + RegionX) / PrintScale
                    t.Y = (.cDrawResult(f).Region.Y + Yoffset + .MarginTopBottom - PrinterAreaTop + RegionY) / PrintScale
                    width = .cDrawResult(f).Region.Width / PrintScale
                    height = .cDrawResult(f).Region.Height / PrintScale
                    ' Result records print only their box, filled with BrushControl unless
                    ' TextOnly is set. No value text is drawn here.
                    If .cDrawResult(f).TextOnly = False Then
                        g.FillRectangle(BrushControl, t.X, t.Y, width, height)
                        If c.PenID <> 0 Then g.DrawRectangle(cPen(c.PenID).P, t.X, t.Y, width, height)
                    End If
                End If
            Next
            Dim r2 As RectangleF
            For f = 0 To .cDrawShape.GetUpperBound(0)
                If .cDrawShape(f).Region.Y + RegionY >= Top And .cDrawShape(f).Region.Y + RegionY < Bottom Then
                    c = .cControl(.cDrawShape(f).ControlID)
                    r2.X = (.cDrawShape(f).Region.X + Xoffset + .MarginLeftRight + RegionX) / PrintScale
                    r2.Y = (.cDrawShape(f).Region.Y + Yoffset + .MarginTopBottom - PrinterAreaTop + RegionY) / PrintScale
                    r2.Width = .cDrawShape(f).Region.Width / PrintScale
                    r2.Height = .cDrawShape(f).Region.Height / PrintScale
                    ' A line runs from the region's top-left to its bottom-right corner, so a zero
                    ' height gives a horizontal line and a zero width a vertical one.
                    Select Case .cDrawShape(f).Shape
                    Case eShape.Line : g.DrawLine(cPen(c.PenID).P, r2.X, r2.Y, r2.Right, r2.Bottom)
                    Case eShape.Box : g.DrawRectangle(cPen(c.PenID).P, r2.X, r2.Y, r2.Width, r2.Height)
                    End Select
                End If
            Next
            Dim da As clsTable
            Dim cyh As Integer
            Dim cyhd As Integer
            Dim fontID As Integer
            Dim fontHID As Integer
            Dim r4 As Rectangle = New Rectangle()
            Dim r3 As Rectangle = New Rectangle()
            Dim fullHeader As String
            For f = 0 To .cDrawInsert.GetUpperBound(0)
                Select Case .cDrawInsert(f).InsertType
                Case eInsertType.Table
                    c = .cControl(.cDrawInsert(f).ControlID)
                    ' Two rectangles track each cell. r3 is in section coordinates and is used for
                    ' the band test; r4 is in page coordinates and is used for drawing. Both
                    ' advance by the same widths and heights, so they stay in step.
                    da = GetTable(FormID, .cDrawInsert(f).SectID)
                    ' Integer division keeps heights whole, to match the integer Rectangle fields.
                    cyh = da.HeaderRowHeight \ PrintScale
                    cyhd = da.RowHeight \ PrintScale
                    ' Header cells use the HeaderBold font and body cells the Header font, both
                    ' looked up by name for each table.
                    fontID = GetFontID("HeaderBold")
                    fontHID = GetFontID("Header")
                    r3.X = .cDrawInsert(f).Region.X + RegionX
                    r3.Y = .cDrawInsert(f).Region.Y + RegionY
                    r4.X = .cDrawInsert(f).Region.X + RegionX + Xoffset + .MarginLeftRight
                    r4.Y = .cDrawInsert(f).Region.Y + RegionY + Yoffset + .MarginTopBottom - PrinterAreaTop
                    r3.Height = cyh
                    r4.Height = cyh
                    For col = 0 To da.Data.GetUpperBound(0)
                        fullHeader = ""
                        If da.ColLookupID(col) = -1 Then
                            fullHeader = da.Header(col)
                        Else
                            fullHeader = da.LookupColHeader(da.ColLookupID(col))
                        End If
                        r3.Width = da.ColWidth(col) \ PrintScale
                        r4.Width = r3.Width
                        ' The header row prints only when its top is inside the band, and each
                        ' body row is tested the same way on its own, so a long table splits
                        ' across pages row by row. Example: table at Y 900, header 300 high, rows
                        ' 250 high, band 1000 to 2000. The header is skipped, the rows at 1200,
                        ' 1450, 1700 and 1950 print, and the row at 2200 waits.
                        If (r3.Y >= Top And r3.Y < Bottom) Then
                            g.FillRectangle(cBrush(GetBrushID("HeaderFill")).B, r4)
                            g.DrawString(fullHeader, cFont(fontID).PrintF, cBrush(c.FontBrushID).B, r4, Align(1))
                            g.DrawRectangle(cPen(c.PenID).P, r4)
                        End If
                        ' Each column starts where the previous one ended.
                        r3.X += r3.Width
                        r4.X += r3.Width
                    Next
                    r3.Y += r3.Height
                    r4.Y += r3.Height
                    r3.Height = cyhd
                    r4.Height = cyhd
                    For rw = 0 To da.Data.GetUpperBound(1)
                        If r3.Y >= Top And r3.Y < Bottom Then
                            ' X is reset to the table's left edge at the start of each printed
                            ' row; skipped rows only advance Y.
                            r3.X = .cDrawInsert(f).Region.X + RegionX
                            r4.X = .cDrawInsert(f).Region.X + RegionX + Xoffset + .MarginLeftRight
                            For col = 0 To da.Data.GetUpperBound(0)
                                fullHeader = ""
                                If da.ColLookupID(col) = -1 Then
                                    fullHeader = da.Data(col, rw)
                                Else
                                    fullHeader = da.LookupData(da.ColLookupID(col), rw)
                                End If
                                r3.Width = da.ColWidth(col) \ PrintScale
                                r4.Width = r3.Width
                                ' A ColNotes value of 1 shades the whole column pale yellow; every
                                ' other column uses the Control brush.
                                If da.ColNotes(col) = 1 Then
                                    g.FillRectangle(Brushes.LightYellow, r4)
                                Else
                                    g.FillRectangle(cBrush(GetBrushID("Control")).B, r4)
                                End If
                                ' Each body column has its own alignment from ColAlign, passed
                                ' through Align, while the header uses Align(1) for every column.
                                g.DrawString(fullHeader, cFont(fontHID).PrintF, cBrush(c.FontBrushID).B, r4, Align(da.ColAlign(col)))
                                g.DrawRectangle(cPen(c.PenID).P, r4)
                                r3.X += r3.Width
                                r4.X += r3.Width
                            Next
                        End If
                        ' Y advances for every row, printed or not, so later rows keep their
                        ' correct position after skipped ones.
                        r3.Y += r3.Height
                        r4.Y += r3.Height
                    Next
                End Select
            Next

            Dim iw As Single
            For f = 0 To .cDrawInp.GetUpperBound(0)
                If .cDrawInp(f).Region.Y + RegionY >= Top And .cDrawInp(f).Region.Y + RegionY < Bottom Then
                    c = .cControl(.cDrawInp(f).ControlID)
                    ' Printed input positions include TextOffset and the font's VertOffset, while
                    ' DrawForm places inputs at their bare region.
                    t.X = (.cDrawInp(f).Region.X + Xoffset + .MarginLeftRight + RegionX) / PrintScale + TextOffset
                    t.Y = (.cDrawInp(f).Region.Y + Yoffset + .MarginTopBottom - PrinterAreaTop + cFont(c.FontID).VertOffset + RegionY) / PrintScale + TextOffset
                    width = .cDrawInp(f).Region.Width / PrintScale
                    height = .cDrawInp(f).Region.Height / PrintScale
                    With CType(c.Details, clsDetailInput)
                        ' A checkbox prints as a square whose side is the region height minus 40,
                        ' set 20 below the top. A region 240 high gives a 200 square at Y + 20,
                        ' and the region's width is not used.
                        If .InputType = eInputType.Checkbox Then
                            'Checkbox section
                            g.FillRectangle(BrushControl, t.X, t.Y + (20 \ PrintScale), height - (40 \ PrintScale), height - (40 \ PrintScale))
                            If c.PenID <> 0 Then g.DrawRectangle(cPen(c.PenID).P, t.X, t.Y + (20 \ PrintScale), height - (40 \ PrintScale), height - (40 \ PrintScale))
                        Else
                            Select Case .InputType
                            Case eInputType.Attachment
                                MessageBox.Show("Attachment code needed here")
                            ' Locked inputs show the record's Variable text inside a filled box,
                            ' indented by TextOffset.
                            Case eInputType.locked
                                g.FillRectangle(BrushControl, t.X, t.Y, width, height)
                                g.DrawString(cForm(FormID).cSect(SectID).cDrawInp(f).Variable, cFont(c.FontID).F, cBrush(c.FontBrushID).B, t.X + TextOffset, t.Y + TextOffset)

                            ' List and Method inputs get a button strip at the right edge with a
                            ' down-pointing triangle. With icon width 40, t.X 0 and width 1000,
                            ' the triangle's base runs from X 900 to 980 with its point at 940, 40
                            ' below. The base sits 20 above the region's middle, and the strip
                            ' covers X 880 to 1000.
                            Case eInputType.list, eInputType.Method
                                If cForm(FormID).cSect(SectID).cDrawInp(f).Disabled Then
                                    g.FillRectangle(BrushDisabled, t.X, t.Y, width, height)
                                Else
                                    g.FillRectangle(BrushControl, t.X, t.Y, width, height)
                                End If
                                iw = 40 \ PrintScale 'icon width
                                Dim pf(2) As PointF 'function icon
                                pf(0).X = t.X + width - iw - iw - (20 \ PrintScale)
                                pf(1).X = pf(0).X + iw + iw
                                pf(2).X = pf(0).X + iw
                                pf(0).Y = t.Y + height / 2 - iw / 2
                                pf(1).Y = pf(0).Y
                                pf(2).Y = pf(0).Y + iw
                                g.FillRectangle(cBrush(GetBrushID("ButtonFace")).B, t.X + width - iw - iw - (20 \ PrintScale) - (20 \ PrintScale), t.Y, iw + iw + (20 \ PrintScale) + (20 \ PrintScale), height)
                                g.FillPolygon(cBrush(GetBrushID("Input")).B, pf)

                            Case Else
                                ' Every other input type is a plain box, greyed when the record is
                                ' Disabled.
                                If cForm(FormID).cSect(SectID).cDrawInp(f).Disabled Then
                                    g.FillRectangle(BrushDisabled, t.X, t.Y, width, height)
                                Else
                                    g.FillRectangle(BrushControl, t.X, t.Y, width, height)
                                End If
                            End Select
                            ' The border is added after the fill and icon so it is drawn on top of
                            ' them.
                            If c.PenID <> 0 Then g.DrawRectangle(cPen(c.PenID).P, t.X, t.Y, width, height)
                        End If
                    End With
                End If
            Next

        End With
    End Sub

#End Region
#Region "Draw"
    ''' <summary>
    ''' Renders a section into its own bitmap .bForm at screen scale, dividing coordinates by
    ''' formScale, and rebuilds its hotspots. A FormID of -1 draws nothing. The screen order is
    ''' page-break marks, shapes, inserts, images, text, results, inputs. This differs from the
    ''' print order, so overlaps can stack differently on screen and on paper.
    ''' </summary>
    Friend Sub DrawForm(ByVal FormID As Integer, ByVal SectID As Integer)
        Dim c As clsControl
        Dim t As PointF = New Point
        Dim width As Single = 0
        Dim height As Single = 0
        If FormID <> -1 Then
            ' Hotspots are cleared first because this draw adds them again for inputs, link text
            ' and Method inserts.
            ClearHotSpot(FormID, SectID)
            With cForm(FormID).cSect(SectID)
                CreateFormBitmap(FormID, SectID, .bForm)
                Dim g As Graphics = Graphics.FromImage(.bForm)
                Dim prevBrushControl As Brush = BrushControl
                Try
                    ' BrushControl is module-wide. A grid section with its own cell colour uses its own
                    ' brush for this draw only; the previous brush is put back when the draw ends.
                    If .GridSectID <> -1 AndAlso cForm(FormID).cSect(SectID).CellBackCol > 0 Then BrushControl = New SolidBrush(cColor(cForm(FormID).cSect(SectID).CellBackCol).C)
                    g.Clear(cColor(cForm(FormID).cSect(SectID).PageBackCol).C)
                    ' Grid sections get a one-pixel line at the top and at the bottom edge, drawn
                    ' with control 0's pen; a PenID of 0 leaves them out.
                    If .GridSectID <> -1 Then
                        c = .cControl(0)
                        If c.PenID <> 0 Then
                            Dim backP = cPen(c.PenID).P
                            g.DrawLine(backP, 0, 0, .bForm.Width, 0)
                            g.DrawLine(backP, 0, (.bForm.Height - 1), .bForm.Width, (.bForm.Height - 1))
                        End If
                    End If

                    ' A grey line with the label PAGE BREAK marks each multiple of PageSizeHeight
                    ' up to PageHeight, with the label centred on half the page width. With
                    ' PageSizeHeight 1100 and PageHeight 3000, marks fall at 1100 and 2200. A
                    ' PageHeight below PageSizeHeight draws none.
                    Dim pb As String = "PAGE BREAK"
                    Dim iFontID As Integer = GetFontID("form")
                    Dim r As RectangleF = MeasureText(pb, cFont(iFontID).F, g)

                    t.X = (.PageSizeWidth / 2) / formScale - (r.Width / 2)
                    'Page break
                    For f = .PageSizeHeight To .PageHeight Step .PageSizeHeight
                        t.Y = f / formScale
                        ' Each mark is two line halves that leave a gap 2 pixels wider than the
                        ' label on each side. The label is raised by half its height so it sits
                        ' centred on the line.
                        g.DrawLine(Pens.LightGray, 0, t.Y, CSng(((.PageSizeWidth / 2) / formScale) - (r.Width / 2) - 2), t.Y)
                        g.DrawLine(Pens.LightGray, CSng(((.PageSizeWidth / 2) / formScale) + (r.Width / 2) + 2), t.Y, CSng(.PageSizeWidth / formScale), t.Y)
                        g.DrawString(pb, cFont(iFontID).F, Brushes.LightGray, t.X, t.Y - (r.Height / 2))
                    Next

                    Dim r2 As RectangleF
                    For f = 0 To .cDrawShape.GetUpperBound(0)
                        c = .cControl(.cDrawShape(f).ControlID)
                        r2.X = .cDrawShape(f).Region.X / formScale
                        r2.Y = .cDrawShape(f).Region.Y / formScale
                        r2.Width = .cDrawShape(f).Region.Width / formScale
                        r2.Height = .cDrawShape(f).Region.Height / formScale
                        Select Case .cDrawShape(f).Shape
                        Case eShape.Line : g.DrawLine(cPen(c.PenID).P, r2.X, r2.Y, r2.Right, r2.Bottom)
                        Case eShape.Box : g.DrawRectangle(cPen(c.PenID).P, r2.X, r2.Y, r2.Width, r2.Height)
                        End Select
                    Next
                    Dim r3 As RectangleF
                    For f = 0 To .cDrawInsert.GetUpperBound(0)
                        c = .cControl(.cDrawInsert(f).ControlID)
                        r3.X = .cDrawInsert(f).Region.X / formScale
                        r3.Y = .cDrawInsert(f).Region.Y / formScale
                        r3.Width = .cDrawInsert(f).Region.Width / formScale
                        r3.Height = .cDrawInsert(f).Region.Height / formScale
                        Select Case .cDrawInsert(f).InsertType
                        Case eInsertType.Method
                            ' A nested section is drawn only when it has no bitmap yet; an
                            ' existing bitmap is reused as it is, so changes to that section show
                            ' only after the section itself is redrawn.
                            If cForm(FormID).cSect(.cDrawInsert(f).SectID).bForm Is Nothing Then
                                DrawForm(FormID, .cDrawInsert(f).SectID)
                            End If
                            ' The nested bitmap is copied at its own size, not stretched to the
                            ' insert region. The whole region becomes a hotspot with the insert
                            ' index in the last slot.
                            g.DrawImageUnscaled(cForm(FormID).cSect(.cDrawInsert(f).SectID).bForm, r3.X, r3.Y)
                            AddHotSpot(FormID, SectID, r3.X, r3.Y, r3.Width, r3.Height, -1, -1, f)
                        Case eInsertType.Table
                            Dim da As clsTable = GetTable(FormID, .cDrawInsert(f).SectID)
                            ' The screen table mirrors the printed one with formScale in place of
                            ' PrintScale, but every row is drawn because the bitmap holds the
                            ' whole section. r4 is an integer Rectangle, so the single-precision
                            ' position is rounded to whole pixels on assignment.
                            Dim cyh As Integer = da.HeaderRowHeight \ formScale
                            Dim cyhd As Integer = da.RowHeight \ formScale
                            Dim fontID As Integer = GetFontID("HeaderBold")
                            Dim fontHID As Integer = GetFontID("Header")
                            Dim r4 As Rectangle = New Rectangle()
                            r4.X = r3.X
                            r4.Y = r3.Y
                            r4.Height = cyh
                            Dim fullHeader As String
                            For col = 0 To da.Data.GetUpperBound(0)
                                fullHeader = ""
                                If da.ColLookupID(col) = -1 Then
                                    fullHeader = da.Header(col)
                                Else
                                    fullHeader = da.LookupColHeader(da.ColLookupID(col))
                                End If
                                r4.Width = da.ColWidth(col) \ formScale
                                g.FillRectangle(cBrush(GetBrushID("HeaderFill")).B, r4)
                                g.DrawString(fullHeader, cFont(fontID).F, cBrush(c.FontBrushID).B, r4, Align(1))
                                g.DrawRectangle(cPen(c.PenID).P, r4)
                                r4.X += r4.Width
                            Next
                            r4.Y += r4.Height
                            r4.Height = cyhd
                            For rw = 0 To da.Data.GetUpperBound(1)
                                r4.X = r3.X
                                For col = 0 To da.Data.GetUpperBound(0)
                                    fullHeader = ""
                                    If da.ColLookupID(col) = -1 Then
                                        fullHeader = da.Data(col, rw)
                                    Else
                                        fullHeader = da.LookupData(da.ColLookupID(col), rw)
                                    End If
                                    r4.Width = da.ColWidth(col) \ formScale
                                    If da.ColNotes(col) = 1 Then
                                        g.FillRectangle(Brushes.LightYellow, r4)
                                    Else
                                        g.FillRectangle(cBrush(GetBrushID("Control")).B, r4)
                                    End If
                                    g.DrawString(fullHeader, cFont(fontHID).F, cBrush(c.FontBrushID).B, r4, Align(da.ColAlign(col)))
                                    g.DrawRectangle(cPen(c.PenID).P, r4)
                                    r4.X += r4.Width
                                Next
                                r4.Y += r4.Height
                            Next
                        ' Insert types other than Method and Table show as a solid red box.
                        Case Else
                            g.FillRectangle(Brushes.Red, r3)
                        End Select
                    Next

                    'Image
                    Dim bm As Bitmap
                    Dim r6 As RectangleF
                    For f = 0 To .cDrawImage.GetUpperBound(0)
                        c = .cControl(.cDrawImage(f).ControlID)
                        r6.X = .cDrawImage(f).Region.X / formScale
                        r6.Y = .cDrawImage(f).Region.Y / formScale
                        r6.Width = .cDrawImage(f).Region.Width / formScale
                        r6.Height = .cDrawImage(f).Region.Height / formScale
                        bm = New Bitmap(ImagePath & .cDrawImage(f).Filename)
                        ' Images with Scale set are stretched to their region. Others are drawn at
                        ' the bitmap's own size from the region's top-left, while the border still
                        ' follows the region.
                        If .cDrawImage(f).Scale Then
                            g.DrawImage(bm, r6)
                        Else
                            g.DrawImageUnscaled(bm, r6.X, r6.Y)
                        End If

                        If c.PenID <> 0 Then
                            g.DrawRectangle(cPen(c.PenID).P, r6.X, r6.Y, r6.Width, r6.Height)
                        End If
                        bm.Dispose()
                    Next

                    'Text
                    For f = 0 To .cDrawText.GetUpperBound(0)
                        c = .cControl(.cDrawText(f).ControlID)
                        t.X = .cDrawText(f).Region.X / formScale + TextOffset
                        t.Y = (.cDrawText(f).Region.Y + cFont(c.FontID).VertOffset) / formScale + TextOffset
                        Dim r7 As RectangleF = MeasureText(.cDrawText(f).Text, cFont(c.FontID).F, g)
                        Select Case c.Align
                        Case eAlign.Right : t.X = t.X - r7.Width
                        Case eAlign.Middle : t.X = t.X - (r7.Width / 2)
                        End Select
                        ' Only link text gets a hotspot. It is sized to the measured text at its
                        ' aligned position and carries the text index in the middle slot.
                        If CType(c.Details, clsDetailText).LinkType = eLinkType.None Then
                            g.DrawString(.cDrawText(f).Text, cFont(c.FontID).F, cBrush(c.FontBrushID).B, t)
                        Else
                            g.DrawString(.cDrawText(f).Text, cFont(c.FontID).Flink, BrushLink, t)
                            AddHotSpot(FormID, SectID, t.X, t.Y, r7.Width, r7.Height, -1, f, -1)
                        End If
                    Next
                    For f = 0 To .cDrawResult.GetUpperBound(0)
                        c = .cControl(.cDrawResult(f).ControlID)
                        t.X = .cDrawResult(f).Region.X / formScale
                        t.Y = .cDrawResult(f).Region.Y / formScale
                        width = .cDrawResult(f).Region.Width / formScale
                        height = .cDrawResult(f).Region.Height / formScale
                        If .cDrawResult(f).TextOnly = False Then
                            g.FillRectangle(BrushControl, t.X, t.Y, width, height)
                            If c.PenID <> 0 Then g.DrawRectangle(cPen(c.PenID).P, t.X, t.Y, width, height)
                        End If
                    Next
                    Dim d As clsDetailInput
                    For f = 0 To .cDrawInp.GetUpperBound(0)
                        c = .cControl(.cDrawInp(f).ControlID)
                        t.X = .cDrawInp(f).Region.X / formScale
                        t.Y = .cDrawInp(f).Region.Y / formScale
                        width = .cDrawInp(f).Region.Width / formScale
                        height = .cDrawInp(f).Region.Height / formScale
                        d = CType(c.Details, clsDetailInput)
                        ' The checkbox hotspot covers only the square, not the rest of the region.
                        ' Every other input registers its whole region, and both carry the input
                        ' index in the first slot.
                        If d.InputType = eInputType.Checkbox Then
                            'Checkbox section
                            g.FillRectangle(BrushControl, t.X, t.Y + (20 \ formScale), height - (40 \ formScale), height - (40 \ formScale))
                            AddHotSpot(FormID, SectID, t.X, t.Y + (20 \ formScale), height - (40 \ formScale), height - (40 \ formScale), f, -1, -1)
                            If c.PenID <> 0 Then g.DrawRectangle(cPen(c.PenID).P, t.X, t.Y + (20 \ formScale), height - (40 \ formScale), height - (40 \ formScale))
                        Else
                            AddHotSpot(FormID, SectID, t.X, t.Y, width, height, f, -1, -1)
                            Select Case d.InputType
                            Case eInputType.Attachment
                                MessageBox.Show("Attachment code needed here")

                            Case eInputType.locked
                                g.FillRectangle(BrushControl, t.X, t.Y, width, height)
                                g.DrawString(.cDrawInp(f).Variable, cFont(c.FontID).F, cBrush(c.FontBrushID).B, t.X + TextOffset, t.Y + TextOffset)

                            Case eInputType.list, eInputType.Method
                                If .cDrawInp(f).Disabled Then
                                    g.FillRectangle(BrushDisabled, t.X, t.Y, width, height)
                                Else
                                    g.FillRectangle(BrushControl, t.X, t.Y, width, height)
                                End If
                                ' The strip and triangle match the printed version, but 40 and 20
                                ' are divided by formScale with integer division. For a formScale
                                ' of 3 the icon width is 13 and the gap 6.
                                Dim iw As Single = 40 \ formScale 'icon width
                                Dim pf(2) As PointF 'function icon
                                pf(0).X = t.X + width - iw - iw - (20 \ formScale)
                                pf(1).X = pf(0).X + iw + iw
                                pf(2).X = pf(0).X + iw
                                pf(0).Y = t.Y + height / 2 - iw / 2
                                pf(1).Y = pf(0).Y
                                pf(2).Y = pf(0).Y + iw
                                g.FillRectangle(cBrush(GetBrushID("ButtonFace")).B, t.X + width - iw - iw - (20 \ formScale) - (20 \ formScale), t.Y, iw + iw + (20 \ formScale) + (20 \ formScale), height)
                                g.FillPolygon(cBrush(GetBrushID("Input")).B, pf)

                            Case Else
                                If .cDrawInp(f).Disabled Then
                                    g.FillRectangle(BrushDisabled, t.X, t.Y, width, height)
                                Else
                                    g.FillRectangle(BrushControl, t.X, t.Y, width, height)
                                End If
                            End Select
                            If c.PenID <> 0 Then g.DrawRectangle(cPen(c.PenID).P, t.X, t.Y, width, height)
                        End If
                    Next
                Finally
                    ' The brush is disposed only when this draw replaced it, so the saved
                    ' BrushControl is never disposed here. It is then restored and the Graphics
                    ' released, even if drawing threw.
                    If BrushControl IsNot prevBrushControl Then BrushControl.Dispose()
                    BrushControl = prevBrushControl
                    g.Dispose()
                End Try
            End With
        End If
    End Sub
#End Region

#Region "ListView to Text"
    ''' <summary>
    ''' Converts a ListView to tab-separated text: a header line of column titles, then one line per
    ''' matching item with its text and subitem texts, each line ending in CR LF. Columns Name and
    ''' Size with an item "a" whose subitem is "3" give the lines "Name&lt;tab&gt;Size" and
    ''' "a&lt;tab&gt;3". The list needs at least one column, since column 0 is read first.
    ''' </summary>
    Friend Function lsvGroupToText(ByVal lsv As ListView, ByVal GroupName As String) As String
        Const nl As String = vbCrLf
        Const nt As String = vbTab
        Dim strText As String
        Dim strLine As String = ""
        strLine = lsv.Columns(0).Text
        For col = 1 To lsv.Columns.Count - 1
            strLine = strLine & nt & lsv.Columns(col).Text
        Next
        strText = strLine & nl
        For i = 0 To lsv.Items.Count - 1
            ' An empty GroupName takes every item. Under Option Compare Text the name match
            ' ignores case. When a name is given, an item with no group has Group Nothing and
            ' is skipped.
            If GroupName = "" OrElse (lsv.Items(i).Group IsNot Nothing AndAlso lsv.Items(i).Group.Name = GroupName) Then
                strLine = lsv.Items(i).Text
                ' Subitem 0 is the item's own text, so the loop starts at 1. An item with fewer
                ' subitems than columns gives a shorter line.
                For col = 1 To lsv.Items(i).SubItems.Count - 1
                    strLine = strLine & nt & lsv.Items(i).SubItems(col).Text
                Next
                strText = strText & strLine & nl
            End If
        Next
        Return strText
    End Function
#End Region

End Module
