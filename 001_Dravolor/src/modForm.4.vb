' Builds the drawable layout of a form section from parsed definition items: table and method
' inserts, images, text lines and result fields are each appended to the section's growing arrays
' and tied to a control record. Placement rests on two pieces of section state, CurLeft as the
' horizontal cursor and PageHeight as the running vertical position, which each adder reads and
' then advances, so items must be added in document order. AddControl has to run before an item's
' ControlID is taken from amtControl. Table lookups share one ID scheme: form tables use their
' index and global tables use 20000 plus their index. Fonts and brushes are appended to
' module-wide lists, and Option Compare Text makes the = and Select Case string comparisons here
' case-insensitive.
Option Compare Text
Option Explicit On
Imports System.Drawing
Imports System.Drawing.Drawing2D
Partial Module modForm
    ''' <summary>
    ''' itm(1) picks the insert kind and itm(2) names the table or method; both cases append a
    ''' clsDrawInsert at the current cursor and push PageHeight past it, so content added afterwards
    ''' starts below.
    ''' </summary>
    Private Sub AddInsert(ByVal FormID As Integer, ByVal SectID As Integer, ByVal itm() As String)
        Select Case itm(1)
            Case "TABLE"
                ' GetTableID already reports an unknown name, so this only needs to stop on -1.
                Dim TableID = GetTableID(FormID, itm(2))
                If TableID = -1 Then
                    Exit Sub
                End If
                Dim ct As clsTable = GetTable(FormID, TableID)
                With cForm(FormID).cSect(SectID)
                    ' Grows the array by one slot; the new insert is always the last element,
                    ' which is why GetUpperBound(0) serves as its index throughout.
                    ReDim Preserve .cDrawInsert(.cDrawInsert.GetUpperBound(0) + 1)
                    .cDrawInsert(.cDrawInsert.GetUpperBound(0)) = New clsDrawInsert
                    ' AddControl increments amtControl, so reading it right after gives the new
                    ' control's index.
                    AddControl(FormID, SectID, eObjectType.Insert, -1)
                    .cDrawInsert(.cDrawInsert.GetUpperBound(0)).ControlID = .amtControl
                    With .cDrawInsert(.cDrawInsert.GetUpperBound(0))
                        .InsertType = eInsertType.Table
                        ' For table inserts SectID holds the table ID, which is 20000 or more for
                        ' a global table.
                        .SectID = TableID
                        .Region.X = cForm(FormID).cSect(SectID).CurLeft
                        .Region.Y = cForm(FormID).cSect(SectID).PageHeight
                        ' add header row
                        Dim colWidth(ct.ColWidth.GetUpperBound(0)) As Single
                        ' left holds the column edge positions, one more than the column count:
                        ' with X at 100 and widths 50 and 30, left becomes 100, 150, 180 and
                        ' colWidth becomes 50, 30.
                        Dim left() As Single
                        ReDim left(ct.ColWidth.GetUpperBound(0) + 1)
                        Dim top As Single = .Region.Y
                        left(0) = .Region.X
                        ' Region.Width starts at X and accumulates each column width, so during
                        ' the loop it is the running right edge that feeds left(i + 1).
                        .Region.Width = .Region.X
                        ' Every cell is tagged Column except the last in its row, which is tagged
                        ' Row so the highlight list can tell where a row ends.
                        Dim ctyp As modHighlight.eDelimiter = modHighlight.eDelimiter.Column
                        For i As Integer = 0 To ct.ColWidth.GetUpperBound(0)
                            .Region.Width += ct.ColWidth(i)
                            Dim colhead As String = ct.Header(i)
                            ' A column bound to a lookup shows the lookup's header here, and the
                            ' lookup's data in the rows below, instead of the table's own.
                            If ct.ColLookupID(i) <> -1 Then
                                colhead = ct.LookupColHeader(ct.ColLookupID(i))
                            End If
                            If i = ct.ColWidth.GetUpperBound(0) Then
                                ctyp = modHighlight.eDelimiter.Row
                            End If
                            left(i + 1) = .Region.Width
                            colWidth(i) = left(i + 1) - left(i)
                            cForm(FormID).cSect(SectID).cHighlight.AddHighlight(left(i), top, colWidth(i), ct.HeaderRowHeight, colhead, ctyp)
                        Next i
                        top += ct.HeaderRowHeight
                        ' add data rows
                        For j As Integer = 0 To ct.Data.GetUpperBound(1)
                            ctyp = modHighlight.eDelimiter.Column
                            For i As Integer = 0 To ct.ColWidth.GetUpperBound(0)
                                Dim ctyl As String = ct.Data(i, j)
                                If ct.ColLookupID(i) <> -1 Then
                                    ctyl = ct.LookupData(ct.ColLookupID(i), j)
                                End If
                                If i = ct.ColWidth.GetUpperBound(0) Then
                                    ctyp = modHighlight.eDelimiter.Row
                                End If
                                cForm(FormID).cSect(SectID).cHighlight.AddHighlight(left(i), top, colWidth(i), ct.RowHeight, ctyl, ctyp)
                            Next i
                            top += ct.RowHeight
                        Next j
                        ' Three rows of height 20 under a 25-high header give 85.
                        .Region.Height = (ct.Data.GetUpperBound(1) + 1) * ct.RowHeight + ct.HeaderRowHeight
                        ' The table occupies full lines: the cursor returns to the left margin and
                        ' PageHeight moves below the table.
                        cForm(FormID).cSect(SectID).CurLeft = 0
                        cForm(FormID).cSect(SectID).PageHeight += Convert.ToInt32(.Region.Height)
                    End With
                End With
            Case "METHOD"
                Dim iMethod As Integer = -1
                ' The first Method section whose name matches itm(2), ignoring case, is used.
                For i As Integer = 0 To cForm(FormID).cSect.GetUpperBound(0)
                    If cForm(FormID).cSect(i).SectionType = eSectType.Method Then
                        If cForm(FormID).cSect(i).SectionName = itm(2) Then
                            iMethod = i
                            Exit For
                        End If
                    End If
                Next i
                If iMethod = -1 Then
                    AddMsg("Method not found:" & itm(2), eMsgTyp.err)
                    Exit Sub
                End If


                With cForm(FormID).cSect(SectID)
                    ReDim Preserve .cDrawInsert(.cDrawInsert.GetUpperBound(0) + 1)
                    .cDrawInsert(.cDrawInsert.GetUpperBound(0)) = New clsDrawInsert
                    AddControl(FormID, SectID, eObjectType.Insert, -1)
                    .cDrawInsert(.cDrawInsert.GetUpperBound(0)).ControlID = .amtControl
                    ' DrawForm runs only when the method section's bForm is Nothing, so a method
                    ' already drawn is not drawn again before its size and highlights are read
                    ' below.
                    If cForm(FormID).cSect(iMethod).bForm Is Nothing Then
                        Call DrawForm(FormID, iMethod)
                    End If
                    With .cDrawInsert(.cDrawInsert.GetUpperBound(0))
                        .InsertType = eInsertType.Method
                        .SectID = iMethod
                        ' Method inserts are placed at a fixed X of 500 regardless of CurLeft;
                        ' their size is the method section's page width and its total height.
                        .Region.X = 500
                        .Region.Y = cForm(FormID).cSect(SectID).PageHeight
                        .Region.Width = cForm(FormID).cSect(iMethod).PageSizeWidth
                        .Region.Height = cForm(FormID).cSect(iMethod).PageHeight

                        ' The offset applied to copied highlights is the insert position divided
                        ' by formScale, rounded to Integer on assignment.
                        Dim dX As Integer = .Region.X / formScale
                        Dim dY As Integer = .Region.Y / formScale

                        cForm(FormID).cSect(SectID).CurLeft = 0
                        cForm(FormID).cSect(SectID).PageHeight += Convert.ToInt32(.Region.Height)
                        Dim q As Integer
                        ' The bound includes repHighlightCount; each highlight of the method
                        ' section is appended here through CountIncrement, which yields the slot
                        ' to fill, and then moved by dX and dY so it sits where the method is
                        ' inserted.
                        For i As Integer = 0 To cForm(FormID).cSect(iMethod).cHighlight.repHighlightCount
                            q = cForm(FormID).cSect(SectID).cHighlight.CountIncrement
                            cForm(FormID).cSect(SectID).cHighlight.repHighlight(q) = cForm(FormID).cSect(iMethod).cHighlight.repHighlight(i)
                            With cForm(FormID).cSect(SectID).cHighlight.repHighlight(q)
                                .x += dX
                                .y += dY
                                .right += dX
                                .bottom += dY
                            End With
                        Next i
                    End With
                End With
            ' Any other itm(1) is reported and nothing is added.
            Case Else
                AddMsg("Insert Type not valid:" & itm(1), eMsgTyp.err)
        End Select
    End Sub
    ''' <summary>
    ''' itm holds the file name, optional width and height, an alignment word and a title; the file
    ''' is read from ImagePath only to learn its pixel size, and a missing file is skipped without a
    ''' message.
    ''' </summary>
    Private Sub AddImage(ByVal FormID As Integer, ByVal SectID As Integer, ByVal itm() As String)
        ' The upper-cased name is used only for the existence check and loading; the stored
        ' Filename keeps itm(1) as written.
        Dim Filename As String = itm(1).ToUpper.Trim
        Dim w As Integer = -1
        Dim h As Integer = -1
        Dim lScale As Boolean = True
        ' Width and height are taken only when present and numeric; -1 marks them as unset for the
        ' sizing rules below.
        If itm.GetUpperBound(0) > 1 AndAlso IsNumeric(itm(2)) Then
            w = Convert.ToInt32(itm(2))
        End If
        If itm.GetUpperBound(0) > 2 AndAlso IsNumeric(itm(3)) Then
            h = Convert.ToInt32(itm(3))
        End If
        If IO.File.Exists(ImagePath & Filename) = False Then
            Exit Sub
        End If
        Dim bmp As New Bitmap(ImagePath & Filename)
        ' With neither size given the image keeps its pixel size times formScale and Scale is
        ' False unless DPI correction applies; when only one size is given the other follows the
        ' bitmap's aspect ratio.
        If w = -1 Then
            If h = -1 Then
                lScale = False
                If (gDefault.DpiX <> 96) Then
                    lScale = True
                    ' With formScale 10 and DpiX 120, a 100-pixel width becomes 100 * 10 * 120 /
                    ' 96 = 1250.
                    w = ((bmp.Width * formScale) * gDefault.DpiX) / 96
                    h = ((bmp.Height * formScale) * gDefault.DpiY) / 96
                Else
                    w = bmp.Width * formScale
                    h = bmp.Height * formScale
                End If
            Else
                w = ((h * bmp.Width) / bmp.Height)
            End If
        ElseIf h = -1 Then
            ' A 200 by 100 bitmap requested 400 wide gets height 400 * 100 / 200 = 200.
            h = ((w * bmp.Height) / bmp.Width)
        End If
        With cForm(FormID).cSect(SectID)
            ReDim Preserve .cDrawImage(.cDrawImage.GetUpperBound(0) + 1)
            .cDrawImage(.cDrawImage.GetUpperBound(0)) = New clsDrawImage
            AddControl(FormID, SectID, eObjectType.Image, -1)
            .cDrawImage(.cDrawImage.GetUpperBound(0)).ControlID = .amtControl
            With .cDrawImage(.cDrawImage.GetUpperBound(0))
                .Filename = itm(1)
                .Scale = lScale
                .Align = eAlign.Auto
                ' Alignment words are matched case-insensitively; anything unrecognised leaves
                ' Auto.
                If itm.GetUpperBound(0) > 3 Then
                    Select Case itm(4)
                        Case "C", "CENTER", "CENTRE", "M", "MID", "MIDDLE"
                            .Align = eAlign.Middle
                        Case "L", "LEFT"
                            .Align = eAlign.Left
                        Case "R", "RIGHT"
                            .Align = eAlign.Right
                    End Select
                End If
                Select Case .Align
                    Case eAlign.Auto
                        ' Auto places the image inline after whatever is already on the line, with
                        ' a gap of 5 * formScale.
                        .Region.X = cForm(FormID).cSect(SectID).CurLeft + 5 * formScale
                    Case eAlign.Left
                        .Region.X = 0
                    Case eAlign.Middle
                        ' Integer division centres the image: a page 1000 wide and an image 300
                        ' wide give X = 350.
                        .Region.X = (cForm(FormID).cSect(SectID).PageSizeWidth - w) \ 2
                    Case eAlign.Right
                        .Region.X = cForm(FormID).cSect(SectID).PageSizeWidth - w
                End Select
                If itm.GetUpperBound(0) > 4 Then
                    .Title = itm(5)
                End If
                ' The title starts at itm(5); later items are appended with commas between them,
                ' so a title spanning several items is kept whole.
                For i As Integer = 6 To itm.GetUpperBound(0)
                    .Title &= "," & itm(i)
                Next i
                ' yy is the page PageHeight is on; if the image's bottom would land on a later
                ' page, PageHeight jumps to the top of the next one. With PageSizeHeight 1000,
                ' PageHeight 950 and h 100, yy is 0 but 1050 \ 1000 is 1, so PageHeight becomes
                ' 1000.
                Dim yy As Integer = cForm(FormID).cSect(SectID).PageHeight \ cForm(FormID).cSect(SectID).PageSizeHeight
                If yy <> (cForm(FormID).cSect(SectID).PageHeight + h) \ cForm(FormID).cSect(SectID).PageSizeHeight Then
                    cForm(FormID).cSect(SectID).PageHeight = cForm(FormID).cSect(SectID).PageSizeHeight * (yy + 1)
                End If


                .Region.Y = cForm(FormID).cSect(SectID).PageHeight
                .Region.Width = w
                .Region.Height = h

                ' Auto images share the line and only advance CurLeft; other alignments take the
                ' full line, push PageHeight below the image and, when a title exists, write it
                ' beneath starting at the image's X before returning the cursor to the left
                ' margin.
                If CInt(.Align) = eAlign.Auto Then
                    cForm(FormID).cSect(SectID).CurLeft += w
                Else
                    cForm(FormID).cSect(SectID).PageHeight += h
                    If (.Title <> "") Then
                        cForm(FormID).cSect(SectID).CurLeft = Convert.ToInt32(.Region.X)

                        'add text here
                        AddText(gDefault, FormID, SectID, .Title, 0, eLinkType.none, "", cForm(FormID).cSect(SectID).CurLeft)
                        cForm(FormID).cSect(SectID).PageHeight += NLheight
                    End If
                    cForm(FormID).cSect(SectID).CurLeft = 0
                End If
            End With
        End With
        ' Releases the bitmap, which was needed only for its dimensions.
        bmp.Dispose()
    End Sub
    ''' <summary>
    ''' Records one line of text at the cursor plus offsets; it takes the current amtControl without
    ''' calling AddControl, so the line belongs to the most recently added control.
    ''' </summary>
    Private Sub AddTextLine(ByVal FormID As Integer, ByVal SectID As Integer, ByVal txt As String, ByVal EndOfParagraph As Boolean, ByVal fontarea As RectangleF, Optional ByVal LeftOffset As Single = 0, Optional ByVal TopOffset As Single = 0)
        With cForm(FormID).cSect(SectID)
            ReDim Preserve .cDrawText(.cDrawText.GetUpperBound(0) + 1)
            .cDrawText(.cDrawText.GetUpperBound(0)) = New clsDrawText
            .cDrawText(.cDrawText.GetUpperBound(0)).ControlID = .amtControl
            Dim hlt = modHighlight.eDelimiter.ContText
            With .cDrawText(.cDrawText.GetUpperBound(0))
                .Text = txt
                .EndOfParagraph = EndOfParagraph
                .Region.X = cForm(FormID).cSect(SectID).CurLeft + LeftOffset
                .Region.Y = cForm(FormID).cSect(SectID).PageHeight + TopOffset
                ' The final line of a paragraph is tagged EndText, other lines ContText.
                If .EndOfParagraph Then
                    hlt = modHighlight.eDelimiter.EndText
                End If
                ' fontarea's Left and Top shift the region only while the highlight is added and
                ' are removed again afterwards, so the stored region keeps the cursor position
                ' while Width and Height keep the measured size.
                .Region.X += fontarea.Left * formScale
                .Region.Y += fontarea.Top * formScale
                .Region.Width = (fontarea.Width * formScale) + 20 '20pr allows for weird wrapping problem
                .Region.Height = fontarea.Height * formScale
                cForm(FormID).cSect(SectID).cHighlight.AddHighlight(.Region, txt, hlt)
                .Region.X -= fontarea.Left * formScale
                .Region.Y -= fontarea.Top * formScale
            End With
        End With
    End Sub
    ''' <summary>
    ''' Records a result field sized by the current curWidth and curHeight and, like AddTextLine,
    ''' attached to the latest control; txt seeds its clsValue.
    ''' </summary>
    Private Sub AddResult(ByVal FormID As Integer, ByVal SectID As Integer, ByVal txt As String, ByVal format As String, ByVal ResultType As eResultType, ByVal textOnly As Boolean, Optional ByVal LeftOffset As Single = 0, Optional ByVal TopOffset As Single = 0)
        With cForm(FormID).cSect(SectID)
            ReDim Preserve .cDrawResult(.cDrawResult.GetUpperBound(0) + 1)
            .cDrawResult(.cDrawResult.GetUpperBound(0)) = New clsDrawResult
            .cDrawResult(.cDrawResult.GetUpperBound(0)).ControlID = .amtControl

            With .cDrawResult(.cDrawResult.GetUpperBound(0))
                .Format = format
                .TextOnly = textOnly
                .cValue = New clsValue(txt, "")
                .Region.X = cForm(FormID).cSect(SectID).CurLeft + LeftOffset
                .Region.Y = cForm(FormID).cSect(SectID).PageHeight + TopOffset
                .Region.Width = curWidth
                .Region.Height = curHeight
                .ResultType = ResultType
                ' The highlight shows a fixed placeholder rather than the value, tagged EndText.
                cForm(FormID).cSect(SectID).cHighlight.AddHighlight(.Region, "[######]", modHighlight.eDelimiter.EndText)
            End With
        End With
    End Sub
    ''' <summary>
    ''' Appends a control record stamped with the current brush, font, pen and alignment; callers
    ''' read amtControl right afterwards as the new control's index.
    ''' </summary>
    Private Sub AddControl(ByVal FormID As Integer, ByVal SectID As Integer, ByVal objTyp As eObjectType, ByVal ParentID As Integer)
        With cForm(FormID).cSect(SectID)
            .amtControl += 1
            ' The array grows in steps with 100 spare slots so most calls avoid ReDim: amtControl
            ' reaching 101 on an upper bound of 100 resizes it to 201.
            If .amtControl > .cControl.GetUpperBound(0) Then
                ReDim Preserve .cControl(.amtControl + 100)
            End If
            .cControl(.amtControl) = New clsControl()
            .cControl(.amtControl).Details = Nothing
            .cControl(.amtControl).typ = objTyp
            .cControl(.amtControl).ParentID = ParentID
            .cControl(.amtControl).FillBrushID = curFillBrushID
            .cControl(.amtControl).FontBrushID = curFontBrushID
            .cControl(.amtControl).FontID = curFontID
            Select Case objTyp
                ' Result code and description controls get the pen named ResultBorder instead of
                ' the current pen.
                Case eObjectType.ResultCode, eObjectType.ResultDesc
                    .cControl(.amtControl).PenID = GetPenID("ResultBorder")
                Case Else
                    .cControl(.amtControl).PenID = curPenID
            End Select

            .cControl(.amtControl).Align = curAlignID
        End With
    End Sub
    ''' <summary>
    ''' Adds a control for a section container and, for repeat sections, attaches a clsDetailRepeat;
    ''' itm(1) is the repeat type and, for lookup, itm(2) and itm(3) name the table and column.
    ''' </summary>
    Private Sub AddParentObject(ByVal FormID As Integer, ByVal SectID As Integer, ByVal objTyp As eObjectType, ByVal itm() As String, ByVal ParentID As Integer)
        AddControl(FormID, SectID, objTyp, ParentID)
        With cForm(FormID).cSect(SectID)
            Select Case objTyp
                Case eObjectType.SecVertRepeat, eObjectType.SecHorzRepeat
                    Dim cDetRep As New clsDetailRepeat
                    cDetRep = New clsDetailRepeat()
                    cDetRep.RepeatType = eRepeatType.none
                    Dim str As String = itm(1).ToUpper.Trim
                    ' Matching starts at index 1, so entry 0 of sRepeatType is never selected
                    ' here; the loop does not stop early, so the last equal entry wins.
                    For i As Integer = 1 To sRepeatType.GetUpperBound(0)
                        If sRepeatType(i) = str Then
                            cDetRep.RepeatType = i
                        End If
                    Next
                    Select Case cDetRep.RepeatType
                        Case eRepeatType.lookup
                            ' The repeat items are the chosen column's values, one per table row,
                            ' or an empty array when the table or column is missing.
                            cDetRep.FixedItems = GetTableColumn(FormID, itm(2), itm(3))
                        Case eRepeatType.size
                            'no further data needed
                        Case eRepeatType.list
                            'no further data needed
                        Case eRepeatType.user
                            'no further data needed
                        Case Else
                            ' An unknown type is reported with the full list of names, and the
                            ' details are still attached with RepeatType none.
                            Dim mStr As String = ""
                            For Each r As String In sRepeatType
                                If mStr <> "" Then
                                    mStr &= ", "
                                End If
                                mStr &= r
                            Next
                            AddMsg("Repeat type can be (" & mStr & ").  The following repeat type is invalid: " & str, eMsgTyp.err)
                    End Select
                    .cControl(.amtControl).Details = cDetRep
                ' Headers and footers need no details, so Details stays Nothing as set by
                ' AddControl.
                Case eObjectType.SecHeader
                Case eObjectType.SecFooter

                Case Else
                    ' The control has already been added when this message appears.
                    MessageBox.Show("Parent object type not found! " & objTyp.ToString)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Returns the ReturnColID cell of the first row whose LookupColID cell equals LookupStr,
    ''' ignoring case and surrounding spaces; a cell holding * matches any value, so a * row ahead
    ''' of an exact match shadows it.
    ''' </summary>
    Friend Function GetTableItem(ByVal ct As clsTable, ByVal LookupColID As Integer, ByVal LookupStr As String, ByVal ReturnColID As Integer, Optional ByVal HideMsg As Boolean = False) As String
        ' Missing input or a -1 column ID gives an empty string without a message.
        If LookupStr Is Nothing Then
            Return ""
        End If
        LookupStr = LookupStr.ToUpper.Trim
        If ReturnColID = -1 Then
            Return ""
        End If
        If LookupColID = -1 Then
            Return ""
        End If
        If ct Is Nothing Then
            Return ""
        End If

        ' An empty lookup string returns an empty string quietly; only a non-empty one that fails
        ' to match is reported, unless HideMsg is set.
        If LookupStr <> "" Then
            For i As Integer = 0 To ct.Data.GetUpperBound(1)
                If ct.Data(LookupColID, i) = LookupStr Or ct.Data(LookupColID, i) = "*" Then
                    Return ct.Data(ReturnColID, i)
                End If
            Next i
            If Not HideMsg Then
                AddMsg("Item """ & LookupStr & """ not found in column """ & ct.ColName(LookupColID) & """ of table  """ & ct.Name & """", eMsgTyp.err)
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Decodes IDs from GetTableID: 20000 or more means the global list, so 20003 returns
    ''' cTable(3); this check comes before the FormID test, so global tables resolve even when
    ''' FormID is -1.
    ''' </summary>
    Friend Function GetTable(ByVal FormID As Integer, ByVal TableID As Integer) As clsTable
        If TableID >= 20000 Then
            Return cTable(TableID - 20000)
        End If
        If TableID = -1 Then
            Return Nothing
        End If
        If FormID = -1 Then
            Return Nothing
        End If
        Return cForm(FormID).cTable(TableID)
    End Function
    ''' <summary>
    ''' Returns the index of the named column, compared upper-cased and trimmed; Nothing or a blank
    ''' name gives -1 quietly, an unknown name gives -1 with a message. ct must not be Nothing.
    ''' </summary>
    Friend Function GetTableColumnID(ByVal ct As clsTable, ByVal ColumnName As String) As Integer
        If ColumnName Is Nothing Then
            Return -1
        End If
        ColumnName = ColumnName.ToUpper.Trim
        If ColumnName = "" Then
            Return -1
        End If
        For i As Integer = 0 To ct.ColName.GetUpperBound(0)
            If ct.ColName(i) = ColumnName Then
                Return i
            End If
        Next
        AddMsg("Column not found in table " & ct.Name & ": " & ColumnName, eMsgTyp.err)
        Return -1
    End Function
    ''' <summary>
    ''' Copies one column of a named table into a String array indexed by row; a failed lookup
    ''' returns an empty array, already reported by the lookup that failed.
    ''' </summary>
    Private Function GetTableColumn(ByVal FormID As Integer, ByVal TableName As String, ByVal ColumnName As String) As String()
        Dim ctID = GetTableID(FormID, TableName)
        Dim SecPointer() As String = {}
        If ctID = -1 Then
            Return SecPointer
        End If
        Dim ct As clsTable = GetTable(FormID, ctID)
        Dim ColPointer As Integer = GetTableColumnID(ct, ColumnName)
        If ColPointer = -1 Then
            Return SecPointer
        End If
        ReDim SecPointer(ct.Data.GetUpperBound(1))
        For i As Integer = 0 To ct.Data.GetUpperBound(1)
            SecPointer(i) = ct.Data(ColPointer, i)
        Next i
        Return SecPointer
    End Function
    ''' <summary>
    ''' The form's own tables are searched first, so a form table hides a global table of the same
    ''' name; FormID -1 searches only the global list. Global matches are offset by 20000 so
    ''' GetTable can tell the two lists apart.
    ''' </summary>
    Friend Function GetTableID(ByVal FormID As Integer, ByVal TableName As String) As Integer
        If FormID <> -1 Then
            For i As Integer = 0 To cForm(FormID).cTable.GetUpperBound(0)
                If cForm(FormID).cTable(i).Name = TableName Then
                    Return i
                End If
            Next i
        End If
        For i As Integer = 0 To cTable.GetUpperBound(0)
            If cTable(i).Name = TableName Then
                Return 20000 + i
            End If
        Next i
        AddMsg("Table not found: " & TableName, eMsgTyp.err)
        Return -1
    End Function
    ''' <summary>
    ''' Parses a font definition: field 1 is the name, 2 the face, 3 the point size, 4 the style
    ''' letters and 5 the vertical offset; field 0 is not read.
    ''' </summary>
    Private Sub AddFont(ByVal sCode As String)
        ' The four extra commas guarantee that fields 1 to 4 exist, as empty strings, even for a
        ' short definition.
        Dim sStr() As String = (sCode & ",,,,").Split(","c)
        ReDim Preserve cFont(cFont.GetUpperBound(0) + 1)
        cFont(cFont.GetUpperBound(0)) = New clsFont
        With cFont(cFont.GetUpperBound(0))
            .Name = sStr(1).ToUpper.Trim
            .face = "Arial"
            If sStr(2) <> "" Then
                .face = sStr(2)
            End If
            .size = 10
            If IsNumeric(sStr(3)) Then
                .size = CSng(sStr(3))
            End If
            .style = FontStyle.Regular
            If sStr(4).Contains("B") Then
                .style += FontStyle.Bold
            End If
            If sStr(4).Contains("I") Then
                .style += FontStyle.Italic
            End If
            If sStr(4).Contains("U") Then
                .style += FontStyle.Underline
            End If
            .VertOffset = 0
            If sStr.GetUpperBound(0) > 4 AndAlso IsNumeric(sStr(5)) Then
                .VertOffset = CInt(sStr(5))
            End If
        End With

        ' Builds the GDI font objects for the entry just appended.
        Call UpdateFont(cFont(cFont.GetUpperBound(0)))
    End Sub
    ''' <summary>
    ''' Rebuilds a font's screen, link and print Font objects from face, size and style, disposing
    ''' any previous ones first so each call replaces its handles rather than piling them up.
    ''' </summary>
    Friend Sub UpdateFont(ByRef cfnt As clsFont, Optional ByVal PrintScale As Double = 0.9)


        With cfnt
            If .F IsNot Nothing Then
                .F.Dispose()
            End If
            ' The screen font shrinks as formScale and FontScale grow: size 10 becomes 100 /
            ' formScale / FontScale.
            .F = New System.Drawing.Font(.face, CSng((.size * 10) / formScale / FontScale), .style)


            If .Flink IsNot Nothing Then
                .Flink.Dispose()
            End If
            ' The link font is the screen font with Underline added to its style.
            .Flink = New System.Drawing.Font(.F, .style + FontStyle.Underline)

            If .PrintF IsNot Nothing Then
                .PrintF.Dispose()
            End If
            ' Print fonts use the raw point size times PrintScale, 0.9 by default, independent of
            ' formScale. They are sized in world units, the thousandths of an inch the print pages
            ' are drawn in (1000 / 72 per point), so they keep their size under the page's scaling.
            .PrintF = New Font(.face, CSng(.size * PrintScale * 1000 / 72), .style, GraphicsUnit.World)

            If .PrintFlink IsNot Nothing Then
                .PrintFlink.Dispose()
            End If
            ' The print link font uses Underline alone, so bold or italic from the base style is
            ' not carried over.
            .PrintFlink = New Font(.face, CSng(.size * PrintScale * 1000 / 72), FontStyle.Underline, GraphicsUnit.World)
            ' Ht is the line height in form units, measured on text with both a capital and a
            ' descender.
            .Ht = MeasureText("Xy", .F, gDefault).Height * formScale
        End With
    End Sub
    ''' <summary>
    ''' Unknown names return 0, so they fall back to the first brush instead of failing; names
    ''' compare case-insensitively.
    ''' </summary>
    Friend Function GetBrushID(ByVal sCode As String) As Integer
        For i As Integer = 0 To cBrush.GetUpperBound(0)
            If cBrush(i).Name = sCode Then
                Return i
            End If
        Next i
        Return 0
    End Function
    ''' <summary>
    ''' Parses a brush definition, with field 1 the name, field 2 the kind and field 3 the colour
    ''' name, and returns the new brush's index.
    ''' </summary>
    Private Function AddBrush(ByVal sCode As String) As Integer
        Dim sStr() As String = (sCode & ",,,,").Split(","c)
        ReDim Preserve cBrush(cBrush.GetUpperBound(0) + 1)
        cBrush(cBrush.GetUpperBound(0)) = New clsBrush
        cBrush(cBrush.GetUpperBound(0)).Name = sStr(1).ToUpper.Trim
        Select Case sStr(2)
            Case "SOLID"
                cBrush(cBrush.GetUpperBound(0)).B = New SolidBrush(cColor(GetColorID(sStr(3))).C)
                ' Screen and print share one brush object for SOLID.
                cBrush(cBrush.GetUpperBound(0)).printB = cBrush(cBrush.GetUpperBound(0)).B
            Case "LINEAR"
                ' LINEAR sets only the print brush and the Linear flag; B is not assigned here.
                cBrush(cBrush.GetUpperBound(0)).printB = New SolidBrush(Color.FromArgb(255, 228, 236, 247))
                cBrush(cBrush.GetUpperBound(0)).Linear = True
            Case "ROW"
                cBrush(cBrush.GetUpperBound(0)).B = New SolidBrush(Color.FromArgb(255, 228, 236, 247))
                cBrush(cBrush.GetUpperBound(0)).printB = cBrush(cBrush.GetUpperBound(0)).B
            Case Else
                ' An unknown kind is reported, but the entry is still appended and its index
                ' returned.
                MessageBox.Show("Brush not specified")
        End Select
        Return cBrush.GetUpperBound(0)
    End Function


End Module
