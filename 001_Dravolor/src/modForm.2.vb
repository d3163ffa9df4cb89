' Loads a form definition file into the shared cForm array and lays its objects out into sections,
' tracking a running position as it goes. LoadForm picks or appends a slot and reads the bytes, or
' the edited copy on reload. It hands them to ParseData and to the style, table and function
' passes, then walks the parsed objects in file order. Each object either changes shared drawing
' state (current font, brushes, alignment, sizes, left position, section) or adds a control
' through the Add helpers, which read that state. The Set helpers turn names into indices and fall
' back to index 0 with an error message. Option Compare Text makes every = and Select Case string
' comparison here case-insensitive.
Option Compare Text
Option Strict On
Option Explicit On

Partial Module modForm

    ''' <summary>
    ''' The loops below declare their own n, which hides this field inside them.
    ''' </summary>
    Private n As Boolean
    Private t As RectangleF


    ''' <summary>
    ''' Sets the shared current font used by the Add calls that follow; an unknown name falls back
    ''' to font 0.
    ''' </summary>
    Private Sub SetFontID(ByVal FontName As String)
        curFontID = GetFontID(FontName)
    End Sub
    ''' <summary>
    ''' Returns the index of the first font whose name matches after trimming; the upper-casing does
    ''' not change matching under Option Compare Text. An unknown name logs an error and returns 0,
    ''' so callers fall back to the first font.
    ''' </summary>
    Friend Function GetFontID(ByVal fontName As String) As Integer
        fontName = fontName.ToUpper.Trim
        For n As Integer = 0 To cFont.GetUpperBound(0)
            If cFont(n).Name = fontName Then
                Return n
            End If
        Next
        AddMsg("Font not found: " & fontName, eMsgTyp.err)
        Return 0
    End Function

    ''' <summary>
    ''' Same search as GetFontID but over cBrush, storing the hit in curFontBrushID; brush 0 is both
    ''' a searchable name and the fallback.
    ''' </summary>
    Private Sub SetFontBrushID(ByVal BrushName As String)
        BrushName = BrushName.ToUpper.Trim
        For n As Integer = 0 To cBrush.GetUpperBound(0)
            If cBrush(n).Name = BrushName Then
                curFontBrushID = n
                Exit Sub
            End If
        Next
        AddMsg("Font Brush not found: " & BrushName, eMsgTyp.err)
        curFontBrushID = 0
    End Sub
    ''' <summary>
    ''' Maps alignment words, without regard to case, to eAlign. The word is not trimmed, so
    ''' surrounding spaces make it unrecognised. Anything unknown becomes Auto and logs an error.
    ''' </summary>
    Private Sub SetAlign(ByVal Alignment As String)
        Select Case Alignment
            Case "", "Auto"
                curAlignID = eAlign.Auto
                Exit Sub
            Case "Left", "Near"
                curAlignID = eAlign.Left
                Exit Sub
            Case "Center", "Centre", "Middle"
                curAlignID = eAlign.Middle
                Exit Sub
            Case "Right", "Far"
                curAlignID = eAlign.Right
                Exit Sub
        End Select
        curAlignID = eAlign.Auto
        AddMsg("Alignment not recognized: " & Alignment, eMsgTyp.err)
    End Sub
    ''' <summary>
    ''' Unlike SetFontBrushID, the search starts at 1, so cBrush(0) can never be picked by name. A
    ''' name that matches only brush 0 is reported as not found, though the result is still 0.
    ''' </summary>
    Private Sub SetFillBrushID(ByVal BrushName As String)
        BrushName = BrushName.ToUpper.Trim
        For n As Integer = 1 To cBrush.GetUpperBound(0)
            If cBrush(n).Name = BrushName Then
                curFillBrushID = n
                Exit Sub
            End If
        Next
        AddMsg("Fill Brush not found: " & BrushName, eMsgTyp.err)
        curFillBrushID = 0
    End Sub

    ''' <summary>
    ''' Loads FileName into a form slot and returns that slot's index, or -1 when no bytes could be
    ''' read. With Reload and an existing slot for the same file, that slot is rebuilt in place from
    ''' its EditedByt when non-empty, or else from the file. Otherwise a new slot is appended; if
    ''' the file is already loaded, the new slot shares the existing form object and gets only fresh
    ''' form variables.
    ''' </summary>
    Friend Function LoadForm(ByVal FileName As String, ByVal FormType As eFileType, ByVal Reload As Boolean) As Integer
        Dim r, curForm, lastIndex, sCnt As Integer
        Dim Data() As Byte
        Dim EditedData() As Byte
        Dim shortFileName As String
        Dim nameParts() As String

        ' -1 means no loaded form has this file name; the name comparison is case-insensitive.
        lastIndex = -1
        For n As Integer = 0 To cForm.GetUpperBound(0)

            If cForm(n).Filename = FileName Then
                lastIndex = n
                Exit For
            End If
        Next

        If Reload And lastIndex <> -1 Then
            curForm = lastIndex
        Else
            'redim cForm
            curForm = cForm.GetUpperBound(0) + 1
            ' Both arrays grow together so each form index also has a cFormVars entry.
            ReDim Preserve cForm(curForm)
            ReDim Preserve cFormVars(curForm)

            If lastIndex <> -1 Then
                ' clsForm is a class, so this copies the reference: both slots point at one parsed
                ' form and only their cFormVars entries differ.
                cForm(curForm) = cForm(lastIndex)
                GoTo LoadFileStart
            End If

        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Initialise
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ReDim EditedData(-1)
        ' Only a reused slot can be non-Nothing here, so edited bytes are picked up only on
        ' reload, just before the slot is overwritten by a fresh form.
        If cForm(curForm) IsNot Nothing Then EditedData = cForm(curForm).EditedByt

        cForm(curForm) = New clsForm
        cForm(curForm).cClass = New clsClass
        ' The name after the last backslash is expected to end in a four-character extension such
        ' as .txt, which is cut off before splitting on hyphens. For example forms\Roof-3.txt
        ' gives FormName Roof and FormVersion 3, while Roof-A.txt gives Roof with no version.
        shortFileName = FileName.Substring(FileName.LastIndexOf("\") + 1)
        nameParts = shortFileName.Substring(0, shortFileName.Length - 4).Split("-"c)
        cForm(curForm).FormName = nameParts(0)
        If nameParts.GetUpperBound(0) > 0 AndAlso IsNumeric(nameParts(1)) Then
            cForm(curForm).FormVersion = CInt(nameParts(1))
        End If
        cForm(curForm).FormType = FormType
        cForm(curForm).Filename = FileName


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Add first Section, MainForm
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        curSectionID = 0
        ' Section 0 is the main form; SecReport and SecMethod objects append further sections and
        ' SecEnd returns to 0.
        ReDim cForm(curForm).cSect(curSectionID)
        cForm(curForm).cSect(curSectionID) = New clsSection
        cForm(curForm).cSect(curSectionID).SectionType = eSectType.MainForm

        cForm(curForm).cSect(curSectionID).PageHeight = 0
        cForm(curForm).cSect(curSectionID).CurLeft = 0
        cForm(curForm).cSect(curSectionID).cHighlight = New clsHighlight
        cForm(curForm).cSect(curSectionID).cHighlight.ClearHighlight()

        cForm(curForm).cClass.cFuncMPS = New clsFunc() {}


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Load the File
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With cForm(curForm)

            Data = New Byte() {}
            ' Edited bytes replace the file only when reloading and when they are non-empty.
            If Reload And EditedData.GetUpperBound(0) <> -1 Then
                Data = EditedData
            Else
                LoadFile(FileName, Data)
            End If
            ' On failure the slot keeps the new, empty form and gets no clsFormVar.
            If Data.GetUpperBound(0) = -1 Then
                AddMsg("Can not load 'form', file not found: " & FileName, eMsgTyp.err)
                Return -1
            End If

            Dim oType() As eObjectType = {}
            Dim oStart() As Integer = {}
            Dim oEnd() As Integer = {}
            Dim cnt As Integer = 0

            ' ParseData fills parallel arrays giving each object's type and its first and last
            ' byte offsets in Data, with cnt as the last index. The style, table and function
            ' passes run on the same arrays, and functions are compiled before any control is
            ' added.
            ParseData(Data, oType, oStart, oEnd, cnt, FileName)
            ProcessStyles(Data, oType, oStart, oEnd, cnt)
            ProcessTables(Data, oType, oStart, oEnd, cnt, .cTable)

            ProcessFunc(Data, oType, oStart, oEnd, cnt, .cClass)

            .cClass.CompileFunctions(curForm, AppNameFile)

            ' parentID is a stack whose top is the parent passed to each Add call, with -1 meaning
            ' no parent. Repeat and footer objects push onto it, and a SecEnd in section 0 pops
            ' it.
            Dim parentID() As Integer = New Integer() {-1}
            ' curLeft is the indent that a new line returns to, while the section's CurLeft is the
            ' running x position. Extra is the gap added for one space.
            Dim curLeft As Integer = 0
            Dim Extra As Integer = 50
            Dim Sect As String = ""

            ' The bound cnt is read once; the text merge below can move X forward inside an
            ' iteration.
            For X = 0 To cnt
                ' Entries with a start of -1 are ignored.
                If oStart(X) <> -1 Then

                    If X <> cnt Then Dim X2 = oType(X + 1)

                    Dim S As String
                    ' A space or tab byte just before the object adds a gap of Extra, but not at
                    ' the start of a line, where CurLeft still equals the indent. This needs
                    ' oStart(X) to be at least 1.
                    Select Case Data(oStart(X) - 1)
                        Case 32, 9
                            If cForm(curForm).cSect(curSectionID).CurLeft <> curLeft Then
                                cForm(curForm).cSect(curSectionID).CurLeft += Extra
                            End If
                    End Select

                    S = ""
                    If oType(X) = eObjectType.Text Then
                        Dim addSpc As Boolean = True

                        ' Consecutive Text objects are merged into one string. Runs of tabs, line
                        ' breaks and spaces collapse to one space, leading whitespace is dropped,
                        ' and one space joins two objects. For example "Total  area" followed by a
                        ' tab and "m" gives "Total area m". The merge can include the last
                        ' object.
                        Do While X <= oType.GetUpperBound(0) AndAlso oType(X) = eObjectType.Text
                            If addSpc = False Then
                                S &= " "
                                addSpc = True
                            End If
                            Dim c() As Char = System.Text.Encoding.UTF8.GetString(Data, oStart(X), oEnd(X) - oStart(X) + 1).ToCharArray
                            For r = 0 To c.Length - 1
                                Select Case c(r)
                                    Case ControlChars.Tab, ControlChars.Lf, ControlChars.Cr, " "c
                                        If addSpc = False Then S &= " " : addSpc = True
                                    Case Else
                                        S &= c(r)
                                        addSpc = False
                                End Select
                            Next
                            X += 1
                        Loop
                        ' The merge loop stops one past the last Text object. Stepping back leaves
                        ' X on the last merged piece for the checks below and lets the For
                        ' increment reach the next object.
                        X -= 1
                    Else
                        ' Non-text objects keep their spacing, with tabs turned into spaces,
                        ' before commas split them into arguments. Element 0 is never read below;
                        ' arguments start at index 1.
                        S = System.Text.Encoding.UTF8.GetString(Data, oStart(X), oEnd(X) - oStart(X) + 1).Replace(vbTab, " ")
                    End If
                    ' Blank objects skip everything, including the gap check for trailing
                    ' whitespace.
                    If S.Trim = "" Then GoTo skp

                    Dim sSplit() As String = S.Split(","c)
                    Select Case oType(X)
                        Case eObjectType.SecFooter, eObjectType.SecVertRepeat, eObjectType.SecHorzRepeat
                            ' The parent control is added under the current parent. Then
                            ' amtControl, read after the add, is pushed so that nested objects
                            ' attach to it until the matching SecEnd.
                            AddParentObject(curForm, curSectionID, CType(oType(X), eObjectType), sSplit, parentID(parentID.GetUpperBound(0)))
                            ReDim Preserve parentID(parentID.GetUpperBound(0) + 1)
                            parentID(parentID.GetUpperBound(0)) = cForm(curForm).cSect(curSectionID).amtControl

                        Case Is = eObjectType.SecReport, eObjectType.SecMethod
                            ' A report or method section is appended and copies its paper size,
                            ' page size and page colour from section 0, so only a Page object
                            ' placed before it affects it. It starts at the current indent, and
                            ' argument 1 is the section name.
                            curSectionID = cForm(curForm).cSect.GetUpperBound(0) + 1
                            ReDim Preserve cForm(curForm).cSect(curSectionID)
                            cForm(curForm).cSect(curSectionID) = New clsSection
                            cForm(curForm).cSect(curSectionID).cHighlight = New clsHighlight
                            cForm(curForm).cSect(curSectionID).cHighlight.ClearHighlight()
                            cForm(curForm).cSect(curSectionID).GridSectID = -1
                            cForm(curForm).cSect(curSectionID).GridInputID = -1
                            cForm(curForm).cSect(curSectionID).PageHeight = 0
                            cForm(curForm).cSect(curSectionID).CurLeft = curLeft
                            cForm(curForm).cSect(curSectionID).PaperSizeWidth = cForm(curForm).cSect(0).PaperSizeWidth
                            cForm(curForm).cSect(curSectionID).PaperSizeHeight = cForm(curForm).cSect(0).PaperSizeHeight
                            cForm(curForm).cSect(curSectionID).PageSizeHeight = cForm(curForm).cSect(0).PageSizeHeight
                            cForm(curForm).cSect(curSectionID).PageSizeWidth = cForm(curForm).cSect(0).PageSizeWidth
                            cForm(curForm).cSect(curSectionID).PageBackCol = cForm(curForm).cSect(0).PageBackCol
                            cForm(curForm).cSect(curSectionID).SectionName = sSplit(1)
                            Select Case oType(X)
                                Case eObjectType.SecReport
                                    cForm(curForm).cSect(curSectionID).SectionType = eSectType.Report
                                    If sSplit.GetUpperBound(0) > 2 Then cForm(curForm).cSect(curSectionID).CellBackCol = GetColorID(sSplit(3))
                                    If sSplit.GetUpperBound(0) > 3 Then cForm(curForm).cSect(curSectionID).PageBackCol = GetColorID(sSplit(4))
                                Case eObjectType.SecMethod
                                    cForm(curForm).cSect(curSectionID).SectionType = eSectType.Method
                                    ' Method sections are 750 narrower than the main page. Calc
                                    ' year, factor and update year are taken only when arguments 3
                                    ' to 5 all exist and argument 4 is numeric; otherwise both
                                    ' years are blank and the factor is 0.
                                    cForm(curForm).cSect(curSectionID).PageSizeWidth = cForm(curForm).cSect(0).PageSizeWidth - 750
                                    If sSplit.GetUpperBound(0) > 1 Then cForm(curForm).cSect(curSectionID).PageBackCol = GetColorID(sSplit(2))
                                    If sSplit.GetUpperBound(0) > 4 AndAlso IsNumeric(sSplit(4)) Then
                                        cForm(curForm).cSect(curSectionID).MethodCalcYear = sSplit(3)
                                        cForm(curForm).cSect(curSectionID).MethodFactor = CDbl(sSplit(4))
                                        cForm(curForm).cSect(curSectionID).MethodUpdateYear = sSplit(5)
                                    Else
                                        cForm(curForm).cSect(curSectionID).MethodCalcYear = ""
                                        cForm(curForm).cSect(curSectionID).MethodFactor = 0
                                        cForm(curForm).cSect(curSectionID).MethodUpdateYear = ""
                                    End If
                                    cForm(curForm).cSect(curSectionID).DefaultCoast = False
                                    cForm(curForm).cSect(curSectionID).DefaultInterior = False
                                    If sSplit.GetUpperBound(0) > 5 AndAlso sSplit(6).Trim <> "" Then
                                        Select Case sSplit(6).Trim.Substring(0, 1).ToUpper
                                            Case "I"
                                                cForm(curForm).cSect(curSectionID).DefaultInterior = True
                                            Case "C"
                                                cForm(curForm).cSect(curSectionID).DefaultCoast = True
                                            Case "B"
                                                cForm(curForm).cSect(curSectionID).DefaultCoast = True
                                                cForm(curForm).cSect(curSectionID).DefaultInterior = True
                                        End Select
                                    End If
                            End Select


                        Case eObjectType.SecEnd
                            ' Inside a report or method section, SecEnd closes the section; in
                            ' section 0 it closes the innermost parent object.
                            If curSectionID > 0 Then
                                ' Unless the factor is -1, rate text is added in the Header font
                                ' with 25 of page height above it and 175 below it, and the
                                ' previous font is restored afterwards.
                                If cForm(curForm).cSect(curSectionID).MethodFactor <> -1 Then
                                    Dim preFontId = curFontID
                                    curFontID = GetFontID("Header")
                                    cForm(curForm).cSect(curSectionID).PageHeight += 25
                                    AddText(gDefault, curForm, curSectionID, GetRateText(curForm, curSectionID), parentID(parentID.GetUpperBound(0)), eLinkType.none, "", curLeft)
                                    cForm(curForm).cSect(curSectionID).PageHeight += 175
                                    curFontID = preFontId
                                End If
                                ' The last highlight entry is ended with NL2 before the list is
                                ' resized. Layout then returns to section 0 without popping
                                ' parentID.
                                cForm(curForm).cSect(curSectionID).cHighlight.repHighlight(cForm(curForm).cSect(curSectionID).cHighlight.repHighlightCount).Delimiter = Dravolor.eDelimiter.NL2
                                cForm(curForm).cSect(curSectionID).cHighlight.redimHighlight()
                                curSectionID = 0
                            Else
                                Select Case .cSect(curSectionID).cControl(parentID(parentID.GetUpperBound(0))).typ
                                    Case Is = eObjectType.SecHorzRepeat, eObjectType.SecVertRepeat
                                        ' For a repeat, height grows by one row per fixed item:
                                        ' sCnt is the upper bound, so the following line adds the
                                        ' last row. With 3 items, curHeight 200 and curSpaceY 50,
                                        ' that is 2 × 250 + 250 = 750. Footers add no height.
                                        sCnt = CType(.cSect(curSectionID).cControl(parentID(parentID.GetUpperBound(0))).Details, clsDetailRepeat).FixedItems.GetUpperBound(0)
                                        cForm(curForm).cSect(curSectionID).PageHeight += CInt(sCnt * (curSpaceY + curHeight))
                                        cForm(curForm).cSect(curSectionID).PageHeight += CInt(curSpaceY + curHeight)
                                        cForm(curForm).cSect(curSectionID).CurLeft = curLeft
                                End Select
                                ' Pops the parent so later objects attach one level up.
                                ReDim Preserve parentID(parentID.GetUpperBound(0) - 1)
                            End If

                        Case eObjectType.Page
                            ' Arguments 1 to 5 are paper width, paper height, left/right margin,
                            ' top/bottom margin and page colour; missing ones keep their earlier
                            ' values. CInt throws on a non-numeric size.
                            If sSplit.GetUpperBound(0) > 0 Then cForm(curForm).cSect(curSectionID).PaperSizeWidth = CInt(sSplit(1))
                            If sSplit.GetUpperBound(0) > 1 Then cForm(curForm).cSect(curSectionID).PaperSizeHeight = CInt(sSplit(2))
                            If sSplit.GetUpperBound(0) > 2 Then cForm(curForm).cSect(curSectionID).MarginLeftRight = CInt(sSplit(3))
                            If sSplit.GetUpperBound(0) > 3 Then cForm(curForm).cSect(curSectionID).MarginTopBottom = CInt(sSplit(4))
                            If sSplit.GetUpperBound(0) > 4 Then cForm(curForm).cSect(curSectionID).PageBackCol = GetColorID(sSplit(5))

                            Dim DetlHt As Integer = 250
                            ' Printable height loses both margins and a fixed 250, and printable
                            ' width loses both side margins.
                            cForm(curForm).cSect(curSectionID).PageSizeHeight = cForm(curForm).cSect(curSectionID).PaperSizeHeight - (cForm(curForm).cSect(curSectionID).MarginTopBottom * 2) - DetlHt
                            cForm(curForm).cSect(curSectionID).PageSizeWidth = cForm(curForm).cSect(curSectionID).PaperSizeWidth - (cForm(curForm).cSect(curSectionID).MarginLeftRight * 2)
                            ' PageHeight is rounded up to whole pages. With paper height 11000 and
                            ' margins of 500, a page is 9750 high; a PageHeight of 12000 divides
                            ' as 1 with remainder 2250, so it becomes 2 pages, or 19500. A
                            ' PageHeight of 0 stays 0.
                            Dim secCnt As Integer = cForm(curForm).cSect(curSectionID).PageHeight \ cForm(curForm).cSect(curSectionID).PageSizeHeight
                            If (cForm(curForm).cSect(curSectionID).PageHeight Mod cForm(curForm).cSect(curSectionID).PageSizeHeight) <> 0 Then
                                secCnt += 1
                            End If
                            cForm(curForm).cSect(curSectionID).PageHeight = cForm(curForm).cSect(curSectionID).PageSizeHeight * secCnt

                        Case eObjectType.NL1, eObjectType.NL
                            ' The default height is the last one set by NL. An argument under 5 is
                            ' a multiple of a font height, taken from the font named in argument 2
                            ' or else from the current font, while 5 or more is used as it is. For
                            ' example NL,1.5 with a font height of 200 gives 300.
                            Dim Ht As Double = NLheight
                            If sSplit.GetUpperBound(0) > 0 AndAlso IsNumeric(sSplit(1)) Then
                                Ht = CDbl(sSplit(1))
                                If Ht < 5 Then
                                    If sSplit.GetUpperBound(0) > 1 AndAlso sSplit(2) <> "" Then
                                        Ht = Ht * cFont(GetFontID(sSplit(2))).Ht
                                    Else
                                        Ht = Ht * cFont(curFontID).Ht
                                    End If
                                End If
                            End If
                            ' A line break returns x to the indent and moves down. Only NL, not
                            ' NL1, makes its height the new default.
                            cForm(curForm).cSect(curSectionID).CurLeft = curLeft
                            cForm(curForm).cSect(curSectionID).PageHeight += CInt(Ht)
                            If oType(X) = eObjectType.NL Then NLheight = CInt(Ht)

                            ' A break after highlighted text tags the last highlight entry:
                            ' EndText becomes NL, and a second break turns NL into NL2.
                            If cForm(curForm).cSect(curSectionID).cHighlight.repHighlightCount <> -1 Then
                                If cForm(curForm).cSect(curSectionID).cHighlight.repHighlight(cForm(curForm).cSect(curSectionID).cHighlight.repHighlightCount).Delimiter = eDelimiter.EndText Then
                                    cForm(curForm).cSect(curSectionID).cHighlight.repHighlight(cForm(curForm).cSect(curSectionID).cHighlight.repHighlightCount).Delimiter = eDelimiter.NL
                                ElseIf cForm(curForm).cSect(curSectionID).cHighlight.repHighlight(cForm(curForm).cSect(curSectionID).cHighlight.repHighlightCount).Delimiter = eDelimiter.NL Then
                                    cForm(curForm).cSect(curSectionID).cHighlight.repHighlight(cForm(curForm).cSect(curSectionID).cHighlight.repHighlightCount).Delimiter = eDelimiter.NL2
                                End If
                            End If

                        Case eObjectType.Pos
                            ' Pos sets an absolute x position; after highlighted text it marks
                            ' that entry as ending at a column.
                            If sSplit.GetUpperBound(0) > 0 AndAlso IsNumeric(sSplit(1)) Then
                                cForm(curForm).cSect(curSectionID).CurLeft = CInt(sSplit(1))
                            End If
                            If cForm(curForm).cSect(curSectionID).cHighlight.repHighlightCount <> -1 Then
                                If cForm(curForm).cSect(curSectionID).cHighlight.repHighlight(cForm(curForm).cSect(curSectionID).cHighlight.repHighlightCount).Delimiter = eDelimiter.EndText Then
                                    cForm(curForm).cSect(curSectionID).cHighlight.repHighlight(cForm(curForm).cSect(curSectionID).cHighlight.repHighlightCount).Delimiter = eDelimiter.Column
                                End If
                            End If


                        Case eObjectType.PosRel
                            ' PosRel moves x by the argument, which may be negative.
                            If sSplit.GetUpperBound(0) > 0 AndAlso IsNumeric(sSplit(1)) Then
                                cForm(curForm).cSect(curSectionID).CurLeft += CInt(sSplit(1))
                            End If
                        Case eObjectType.Link
                            ' The link type is the index of the name in sLinkType, matched without
                            ' case from index 1. No match leaves none, and a later duplicate would
                            ' win. The call reads arguments 2 and 3, so both must be present.
                            Dim fLinkType As eLinkType = eLinkType.none
                            For i = 1 To sLinkType.GetUpperBound(0)
                                If String.Compare(sLinkType(i), sSplit(1), True) = 0 Then
                                    fLinkType = CType(i, eLinkType)
                                End If
                            Next
                            AddText(gDefault, curForm, curSectionID, sSplit(3), parentID(parentID.GetUpperBound(0)), fLinkType, sSplit(2), curLeft)
                        Case eObjectType.Shape
                            AddShape(curForm, curSectionID, sSplit)
                        Case eObjectType.Insert
                            AddInsert(curForm, curSectionID, sSplit)
                        Case eObjectType.Image
                            AddImage(curForm, curSectionID, sSplit)

                        Case eObjectType.Spc
                            ' Spc moves x by the argument times Extra, with a default of 1;
                            ' Spc,2.5 adds 125.
                            Dim X2 As Double = 1
                            If sSplit.GetUpperBound(0) > 0 AndAlso IsNumeric(sSplit(1)) Then
                                X2 = CDbl(sSplit(1))
                            End If
                            cForm(curForm).cSect(curSectionID).CurLeft += CInt((X2 * Extra))

                        Case eObjectType.Indent
                            ' Indent changes only curLeft; the current x stays where it is until a
                            ' line break or another reset to curLeft.
                            If sSplit.GetUpperBound(0) > 0 AndAlso IsNumeric(sSplit(1)) Then
                                curLeft = CInt(sSplit(1))
                            End If

                        Case eObjectType.More
                            ' Records the current page height as a More position, in file order.
                            ReDim Preserve cForm(curForm).cSect(curSectionID).MorePosition(cForm(curForm).cSect(curSectionID).MorePosition.GetUpperBound(0) + 1)
                            cForm(curForm).cSect(curSectionID).MorePosition(cForm(curForm).cSect(curSectionID).MorePosition.GetUpperBound(0)) = cForm(curForm).cSect(curSectionID).PageHeight

                        Case eObjectType.Size
                            ' Size sets the shared control width, height and spacing, which later
                            ' Add calls and the repeat height at SecEnd read. Each argument is
                            ' optional and applies only if numeric.
                            If sSplit.GetUpperBound(0) > 0 AndAlso IsNumeric(sSplit(1)) Then curWidth = CInt(sSplit(1))
                            If sSplit.GetUpperBound(0) > 1 AndAlso IsNumeric(sSplit(2)) Then curHeight = CInt(sSplit(2))
                            If sSplit.GetUpperBound(0) > 2 AndAlso IsNumeric(sSplit(3)) Then curSpaceX = CInt(sSplit(3))
                            If sSplit.GetUpperBound(0) > 3 AndAlso IsNumeric(sSplit(4)) Then curSpaceY = CInt(sSplit(4))

                        Case eObjectType.Style
                            ' Style arguments are font, text brush and alignment; any that are
                            ' left out keep their current value.
                            If sSplit.GetUpperBound(0) > 0 Then SetFontID(sSplit(1))
                            If sSplit.GetUpperBound(0) > 1 Then SetFontBrushID(sSplit(2))
                            If sSplit.GetUpperBound(0) > 2 Then SetAlign(sSplit(3))

                        Case eObjectType.CurPen
                            If sSplit.GetUpperBound(0) > 0 Then SetPenID(sSplit(1))

                        Case eObjectType.CurFill
                            If sSplit.GetUpperBound(0) > 0 Then SetFillBrushID(sSplit(1))

                        Case eObjectType.DefaultValue
                            AddDefault(curForm, curSectionID, sSplit, parentID(parentID.GetUpperBound(0)))

                        Case eObjectType.Calc
                            AddCalc(curForm, curSectionID, sSplit, parentID(parentID.GetUpperBound(0)))

                        Case eObjectType.Input
                            AddInput(curForm, curSectionID, sSplit, parentID(parentID.GetUpperBound(0)))

                        Case eObjectType.ResultCode
                            AddResult(curForm, curSectionID, sSplit, parentID(parentID.GetUpperBound(0)), eResultType.code)

                        Case eObjectType.ResultDesc
                            AddResult(curForm, curSectionID, sSplit, parentID(parentID.GetUpperBound(0)), eResultType.desc)

                        Case eObjectType.Wingdings
                            ' The Wingdings font is used for this one text item and the previous
                            ' font is then restored, so later text is unaffected.
                            Dim tmp_FontID = curFontID
                            curFontID = WingdingsFontID
                            AddText(gDefault, curForm, curSectionID, sSplit(1).Trim, parentID(parentID.GetUpperBound(0)), eLinkType.none, "", curLeft)
                            curFontID = tmp_FontID

                        Case eObjectType.Text, eObjectType.Symbol
                            If oType(X) = eObjectType.Symbol Then
                                ' Symbol names map to single Unicode characters, matched without
                                ' case. An unknown name leaves S as the whole raw object text,
                                ' which is then added as text.
                                Select Case sSplit(1)
                                    Case Is = "BOX" : S = ChrW(9643)
                                    Case Is = "SQUARE" : S = ChrW(9642)
                                    Case Is = "DIAMOND" : S = ChrW(9674)
                                    Case Is = "DISC" : S = ChrW(9702)
                                    Case Is = "BULLET" : S = ChrW(8226)
                                    Case Is = "PI" : S = ChrW(960)
                                    Case Is = "SUM" : S = ChrW(8721)
                                    Case Is = "DELTA" : S = ChrW(8710)
                                    Case Is = "SQR" : S = ChrW(8730)
                                    Case Is = "N" : S = ChrW(8319)
                                    Case Is = "NOTEQUAL" : S = ChrW(8800)
                                    Case Is = "LESSTHANEQUAL" : S = ChrW(8804)
                                    Case Is = "GREATERTHANEQUAL" : S = ChrW(8805)
                                    Case Is = "TIMES", "MULT" : S = ChrW(215)
                                    Case Is = "DIVIDE" : S = ChrW(247)
                                    Case Is = "RSQBR" : S = ChrW(93)
                                    Case Is = "LSQBR" : S = ChrW(91)
                                    Case Is = "DEG" : S = ChrW(176)
                                    Case Is = "1", "REF1" : S = ChrW(185)
                                    Case Is = "2", "REF2" : S = ChrW(178)
                                    Case Is = "3", "REF3" : S = ChrW(179)
                                    Case Is = "4", "REF4" : S = ChrW(8308)
                                    Case Is = "5", "REF5" : S = ChrW(8309)
                                End Select
                            End If

                            Sect = S
                            AddText(gDefault, curForm, curSectionID, Sect, parentID(parentID.GetUpperBound(0)), eLinkType.none, "", curLeft)   'text has to be last! below must be for tracking below text

                    End Select

                    ' Same gap rule as before the object, using the byte just after its end; for
                    ' merged text this is the byte after the last merged piece.
                    Select Case Data(oEnd(X) + 1)
                        Case 32, 9
                            If cForm(curForm).cSect(curSectionID).CurLeft <> curLeft Then
                                cForm(curForm).cSect(curSectionID).CurLeft += Extra
                            End If
                    End Select
                    Select Case oType(X)
                        Case Else

                    End Select
skp:
                End If
            Next
            ' Closes the highlight list of the section that is current when the data ends, which
            ' is 0 once every section has been closed, and orders that section's controls.
            .cSect(curSectionID).cHighlight.redimHighlight()

            OrderControls(curForm, curSectionID)

        End With

LoadFileStart:
        ' Every successful path, including the shared-form path, gets a fresh clsFormVar, so form
        ' variables are reset on reload too.
        cFormVars(curForm) = New clsFormVar

        Return curForm
    End Function
End Module
