' Builds a form's in-memory layout from parsed definition lines, where each line arrives as a
' string array whose element 1 onward holds its fields, and appends calculations, controls,
' draw-inputs, draw-shapes and text lines to cForm(FormID).cSect(SectID). The section's CurLeft
' and PageHeight act as a layout cursor that each routine reads and advances, together with
' module-level sizes such as curWidth, curHeight, curSpaceX/Y, NLheight and curFontID. When the
' parent control is a vertical repeat, most routines fan out into one entry per FixedItems
' element, suffixing names with "_" and the item. Option Compare Text makes every string
' comparison and Select Case here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module modForm

    ''' <summary>
    ''' Trims and uppercases the name, then searches cPen from index 1 upward; slot 0 is never
    ''' matched by name and serves as the default. "NONE" returns 0 silently, while an unmatched
    ''' name logs an error and also returns 0.
    ''' </summary>
    Friend Function GetPenID(ByVal PenName As String) As Integer
        'Purpose:  Return ID for specific pen

        PenName = PenName.ToUpper.Trim
        If PenName <> "NONE" Then
            For i As Integer = 1 To cPen.GetUpperBound(0)
                If cPen(i).Name = PenName Then
                    Return i
                End If
            Next
            AddMsg("Pen not found: " & PenName, eMsgTyp.err)
        End If

        'unknown pen = default
        Return 0
    End Function

    ''' <summary>
    ''' Writes the module-level curPenID, so an unknown name resets it to the default pen 0 rather
    ''' than keeping the previous one.
    ''' </summary>
    Private Sub SetPenID(ByVal PenName As String)
        curPenID = GetPenID(PenName)
    End Sub


    ''' <summary>
    ''' Entry point for a calculation line: under a vertical-repeat parent it adds one calculation
    ''' per fixed item, otherwise exactly one. ParentID -1 means no parent, and AndAlso keeps
    ''' cControl(-1) from being indexed.
    ''' </summary>
    Private Sub AddCalc(ByVal FormID As Integer, ByVal SectID As Integer, ByVal itm() As String, ByVal ParentID As Integer)

        With cForm(FormID).cSect(SectID)

            If ParentID <> -1 AndAlso .cControl(ParentID).typ = eObjectType.SecVertRepeat Then
                Dim cDetVR As clsDetailRepeat = DirectCast(.cControl(ParentID).Details, clsDetailRepeat)

                For i As Integer = 0 To cDetVR.FixedItems.GetUpperBound(0)
                    AddCalc(FormID, SectID, itm, cDetVR.FixedItems(i))
                Next

            Else
                ' Passing a String literal selects the RepItem overload below; the empty item
                ' means no name suffix and no placeholder text.
                AddCalc(FormID, SectID, itm, "")
            End If

        End With

    End Sub

    ''' <summary>
    ''' Appends one clsCalculation to the section. Field 1 is the name, field 2 the type keyword
    ''' matched against sCalcType, fields 3 onward are operands whose layout depends on the type.
    ''' Every "{LOOKUP}" in the fields is replaced by the repeat item first.
    ''' </summary>
    Private Sub AddCalc(ByVal FormID As Integer, ByVal SectID As Integer, ByVal Gooditm() As String, ByVal RepItem As String)

        With cForm(FormID).cSect(SectID)

            Dim itm() As String
            ' The new calculation always occupies the last index after this resize, which the
            ' lines below rely on.
            ReDim Preserve .cCalc(.cCalc.GetUpperBound(0) + 1)

            'Add new calculation
            ReDim itm(Gooditm.GetUpperBound(0))
            For j As Integer = 0 To itm.GetUpperBound(0)
                itm(j) = Gooditm(j).Replace("{LOOKUP}", RepItem)
            Next

            .cCalc(.cCalc.GetUpperBound(0)) = New clsCalculation
            With .cCalc(.cCalc.GetUpperBound(0))
                ' -1 marks "no function"; only the func case below can replace it.
                .FuncID = -1


                'Start processing
                RepItem = RepItem.Trim.ToUpper
                ' With name "total" and repeat item " a", the result is "TOTAL_A"; without a
                ' repeat item it stays "TOTAL".
                .Name = itm(1).Trim.ToUpper
                .Format = ""

                'combine repsection with calculation name
                If RepItem <> "" Then .Name &= "_" & RepItem

                'Define Calculation Type
                .CalcType = eCalcType.none
                ' The position of the keyword in sCalcType is cast straight to eCalcType, so both
                ' lists must stay in the same order. No match leaves none, which is not listed
                ' below and so reaches Case Else.
                For i As Integer = 0 To sCalcType.GetUpperBound(0)
                    If itm(2).ToUpper.Trim = sCalcType(i) Then
                        .CalcType = CType(i, eCalcType)
                        Exit For
                    End If
                Next

                'Define Variables
                Select Case .CalcType

                    ' Every field from 3 to the end is an operand: with upper bound 6, Where(0..3)
                    ' holds fields 3 to 6. Upper bound 2 gives an empty Where array.
                    Case eCalcType.min, eCalcType.max
                        'number of variables
                        ReDim .Where(itm.GetUpperBound(0) - 3)
                        For j As Integer = 0 To .Where.GetUpperBound(0)
                            .Where(j) = New clsValue(itm(3 + j), "")
                        Next

                    ' Exactly fields 3 and 4 are used; any later fields are ignored.
                    Case eCalcType.sumrows
                        'only number last 2 variables
                        ReDim .Where(1)
                        .Where(0) = New clsValue(itm(3), "")
                        .Where(1) = New clsValue(itm(4), "")

                    ' Field 3 is expanded by GetVarNames into a list of variable names, and each
                    ' name becomes one operand.
                    Case eCalcType.sumall
                        'one variable
                        Dim vName() As String = GetVarNames(FormID, SectID, itm(3))
                        ReDim .Where(vName.GetUpperBound(0))
                        For j As Integer = 0 To vName.GetUpperBound(0)
                            .Where(j) = New clsValue(vName(j), "")
                        Next


                    ' Four operands are read from fields 3 to 6, so the line needs an upper bound
                    ' of at least 6.
                    Case eCalcType.If_Equal, eCalcType.If_NotEqual, eCalcType.If_GTEQ, eCalcType.If_LTEQ, eCalcType.If_GT, eCalcType.If_LT
                        'three variables + then value
                        ReDim .Where(3)
                        For i As Integer = 0 To .Where.GetUpperBound(0)
                            .Where(i) = New clsValue(itm(3 + i), "")
                        Next

                    ' Fields 3 and 4 are the operands; field 5, when present, sets only the
                    ' calculation's Format, and the operands themselves get an empty format.
                    Case eCalcType.subtract, eCalcType.multiply, eCalcType.divide, eCalcType.power, eCalcType.deflate
                        'two variables + optional format, optional
                        ReDim .Where(1)
                        For i As Integer = 0 To .Where.GetUpperBound(0)
                            .Where(i) = New clsValue(itm(3 + i), "")
                        Next
                        If itm.GetUpperBound(0) > 4 Then .Format = itm(5)


                    ' Same open-ended operand list as min/max.
                    Case eCalcType.add
                        'number of variables
                        ReDim .Where(itm.GetUpperBound(0) - 3)
                        For j As Integer = 0 To .Where.GetUpperBound(0)
                            .Where(j) = New clsValue(itm(3 + j), "")
                        Next

                    ' Format is read before the operand is built so that the single operand
                    ' carries it; without field 4 both stay "".
                    Case eCalcType.equals_assign, eCalcType.root, eCalcType.log, eCalcType.ln, eCalcType.round
                        'one variables + optional format
                        ReDim .Where(0)
                        If itm.GetUpperBound(0) > 3 Then .Format = itm(4)
                        .Where(0) = New clsValue(itm(3), .Format)


                    ' Field 3 names the table and field 4 the column to return. Each field from 5
                    ' on must have the form "column=variable". For example, "CODE = PART" sets
                    ' ColID to CODE's column index and Name to "PART". A field without "=" leaves
                    ' vr(1) out of range.
                    Case eCalcType.lookup, eCalcType.lookup_nomsg
                        'clmn 3=tablename> 4=column> 5+=variable(s)

                        .LookupTableID = GetTableID(FormID, itm(3))

                        Dim cTbl As clsTable = GetTable(FormID, .LookupTableID)
                        ' A missing table only raises a message box; processing continues with
                        ' cTbl as Nothing.
                        If cTbl Is Nothing Then
                            MessageBox.Show("Table not found: " & itm(3))
                        End If

                        Dim ColumnName As String = itm(4)
                        .ReturnValue = New clsValue(ColumnName, "")
                        ReDim .Where(itm.GetUpperBound(0) - 5)
                        For j As Integer = 0 To .Where.GetUpperBound(0)
                            .Where(j) = New clsValue("", "")
                            Dim vr() As String = itm(5 + j).Split("="c)
                            .Where(j).ColID = GetTableColumnID(cTbl, vr(0).Trim)
                            .Where(j).Name = vr(1).Trim
                        Next

                        ' The only difference between lookup and lookup_nomsg is this flag.
                        .HideMessage = CBool(.CalcType = eCalcType.lookup_nomsg)


                    ' Field 3 is looked up by name in the form class's cFuncMPS list; if nothing
                    ' matches, FuncID stays -1. Fields 4 onward become Parameters, so upper bound
                    ' 6 gives three parameters.
                    Case eCalcType.func
                        'clmn 3=funcname> 4+=syntax>

                        'find function id
                        For i As Integer = 0 To cForm(FormID).cClass.cFuncMPS.GetUpperBound(0)
                            If cForm(FormID).cClass.cFuncMPS(i).Name = itm(3) Then
                                .FuncID = i
                                Exit For
                            End If
                        Next

                        'get parameter values
                        ReDim .Parameters(itm.GetUpperBound(0) - 4)
                        For i As Integer = 0 To .Parameters.GetUpperBound(0)
                            .Parameters(i) = New clsValue(itm(4 + i), "")
                        Next

                    ' Unrecognised types, including none, become func with FuncID -1 and no
                    ' parameters or operands parsed.
                    Case Else
                        .CalcType = eCalcType.func

                End Select

            End With


        End With

    End Sub

    ''' <summary>
    ''' Adds a ResultCode or ResultDesc control and then draws its token through the other AddResult
    ''' overload. The token is "{name}", or "{name_item}" for each repeat item, which mirrors the
    ''' "_" naming AddCalc gives repeated calculations.
    ''' </summary>
    Private Sub AddResult(ByVal FormID As Integer, ByVal SectID As Integer, ByVal itm() As String, ByVal ParentID As Integer, ByVal ResultType As eResultType)

        Dim Bold As Boolean = False
        ' Bold applies only when field 2 is "TEXT"; the bound check keeps short lines from
        ' indexing past the end.
        If itm.GetUpperBound(0) > 1 AndAlso itm(2) = "TEXT" Then Bold = True

        'add control
        If ResultType = eResultType.Code Then
            AddControl(FormID, SectID, eObjectType.ResultCode, ParentID)
        Else
            AddControl(FormID, SectID, eObjectType.ResultDesc, ParentID)
        End If

        'add draw-result
        'add description for .DEScription items
        Dim Name As String
        ' The description is field 3, or "field3,field4" when both exist, and empty otherwise.
        If itm.GetUpperBound(0) > 2 Then
            If itm.GetUpperBound(0) > 3 Then
                Name = itm(3) & "," & itm(4)
            Else
                Name = itm(3)
            End If
        Else
            Name = ""
        End If

        With cForm(FormID).cSect(SectID)

            If ParentID <> -1 AndAlso .cControl(ParentID).typ = eObjectType.SecVertRepeat Then
                Dim cDetVR As clsDetailRepeat = DirectCast(.cControl(ParentID).Details, clsDetailRepeat)

                For i As Integer = 0 To cDetVR.FixedItems.GetUpperBound(0)
                    ' With field 1 "TOTAL" and items A and B, this draws "{TOTAL_A}" at vertical
                    ' offset 0 and "{TOTAL_B}" at NLheight.
                    AddResult(FormID, SectID, "{" & itm(1) & "_" & cDetVR.FixedItems(i) & "}", Name, ResultType, Bold, 0, i * NLheight)
                Next

            Else
                AddResult(FormID, SectID, "{" & itm(1) & "}", Name, ResultType, Bold, 0, 0)
            End If

            'increase spacing
            .CurLeft += curWidth + curSpaceX

        End With

    End Sub

    ''' <summary>
    ''' Sets DefaultVal on draw-inputs that already exist, so it must run after the matching
    ''' AddInput. Field 1 names the variable and field 2 gives the value; if nothing matches,
    ''' nothing changes and no message is logged.
    ''' </summary>
    Private Sub AddDefault(ByVal FormID As Integer, ByVal SectID As Integer, ByVal itm() As String, ByVal ParentID As Integer)

        'determine variable name(s)
        Dim cVarRep(-1) As String
        Dim DefaultVar As String = itm(1).ToUpper.Trim
        With cForm(FormID).cSect(SectID)

            If ParentID <> -1 AndAlso .cControl(ParentID).typ = eObjectType.SecVertRepeat Then
                ' Under a repeat parent the candidate names become "NAME_item", matching the
                ' variables AddInput builds for non-locked repeated inputs.
                DefaultVar &= "_"

                Dim cDetVR As clsDetailRepeat = DirectCast(.cControl(ParentID).Details, clsDetailRepeat)
                ReDim cVarRep(cDetVR.FixedItems.GetUpperBound(0))
                For i As Integer = 0 To cDetVR.FixedItems.GetUpperBound(0)
                    cVarRep(i) = cDetVR.FixedItems(i)
                Next
            Else
                ' A single empty suffix makes the outer loop run once with the bare name.
                ReDim cVarRep(0)
                cVarRep(0) = ""
            End If

            'set new default value
            For i2 As Integer = 0 To cVarRep.GetUpperBound(0)
                For i As Integer = 0 To .cDrawInp.GetUpperBound(0)
                    ' Every matching draw-input is updated, not only the first, and the comparison
                    ' ignores case.
                    If .cDrawInp(i).Variable = DefaultVar & cVarRep(i2) Then
                        .cDrawInp(i).DefaultVal = itm(2)
                    End If
                Next
            Next

        End With

    End Sub

    Private Sub AddInput(ByVal FormID As Integer, ByVal SectID As Integer, ByVal itm() As String, ByVal ParentID As Integer)

        'create new control and object
        With cForm(FormID).cSect(SectID)

            'get input type
            Dim InputType As eInputType
            ' Maps the field-1 keyword to an input type, and any unlisted keyword becomes plain
            ' text. GRID and TYPE log an error but still go on to create a control.
            Select Case itm(1).ToUpper.Trim
                Case "NONE", "BLANK"
                    InputType = eInputType.PlaceHolder
                Case "NUMERIC", "NUM", "NUMBER"
                    InputType = eInputType.numeric
                Case "LOOKUP"
                    InputType = eInputType.locked
                Case "LIST"
                    InputType = eInputType.list
                Case "ROWCOL"
                    InputType = eInputType.RowCol
                Case "CHECK"
                    InputType = eInputType.Checkbox
                Case "COORD"
                    InputType = eInputType.Coordiantes
                Case "GRID"
                    AddMsg("GRID is not valid in this program", eMsgTyp.err)
                    InputType = eInputType.xxxGrid
                Case "ATTACHMENT"
                    InputType = eInputType.Attachment
                Case "METHOD"
                    InputType = eInputType.Method
                Case "TYPE"
                    AddMsg("TYPE is not valid in this program", eMsgTyp.err)
                    InputType = eInputType.xxxType
                Case Else
                    InputType = eInputType.text
            End Select

            ' A placeholder creates no control or draw-input; only the CurLeft advance at the end
            ' runs, which leaves an empty gap.
            If InputType <> eInputType.PlaceHolder Then
                AddControl(FormID, SectID, eObjectType.Input, ParentID)

                'add object
                Dim cDetI As New clsDetailInput

                Dim TableID As Integer = -1
                Dim ColID1 As Integer = -1
                Dim ColID2 As Integer = -1
                Dim cTbl As clsTable = Nothing
                ' The size is captured from the current layout settings at the moment this line is
                ' parsed.
                cDetI.Width = curWidth
                cDetI.Height = curHeight
                cDetI.InputType = InputType
                cDetI.Name = itm(2).Trim.ToUpper
                ReDim cDetI.ListItems(-1)

                Select Case InputType

                    Case eInputType.list

                        ' Field 3 is the table, field 4 the value column and field 5 the display
                        ' column; entries are paired by index, so the value column must have at
                        ' least as many entries as the display column.
                        Dim ValueName() As String = GetTableColumn(FormID, itm(3), itm(4))
                        Dim DispName() As String = GetTableColumn(FormID, itm(3), itm(5))
                        ReDim cDetI.ListItems(DispName.GetUpperBound(0))
                        cDetI.FirstListItem = 0
                        For i As Integer = 0 To DispName.GetUpperBound(0)
                            cDetI.ListItems(i) = New clsListItem(DispName(i), ValueName(i))
                        Next

                    Case eInputType.Checkbox

                        ' Two list items: the first defaults to "1" and is overridden by field 3,
                        ' the second defaults to "0" and is overridden by field 4.
                        ReDim cDetI.ListItems(1)
                        If itm.GetUpperBound(0) > 2 Then
                            cDetI.ListItems(0) = New clsListItem(itm(3), itm(3))
                        Else
                            cDetI.ListItems(0) = New clsListItem("1", "1")
                        End If
                        If itm.GetUpperBound(0) > 3 Then
                            cDetI.ListItems(1) = New clsListItem(itm(4), itm(4))
                        Else
                            cDetI.ListItems(1) = New clsListItem("0", "0")
                        End If


                        'display checkbox value
                        If itm.GetUpperBound(0) > 4 Then
                            ' ShowCheckboxValue is set only when field 5 exists; "TRUE" or "T" in
                            ' any case turns it on.
                            Select Case itm(5)
                                Case "TRUE", "T"
                                    cDetI.ShowCheckboxValue = True
                                Case Else
                                    cDetI.ShowCheckboxValue = False
                            End Select
                        End If

                    Case eInputType.numeric
                        ' Field 3 alone gives the format, and fields 3 and 4 are joined with a
                        ' comma, so "8" and "2" give "8,2".
                        If itm.GetUpperBound(0) > 2 Then
                            cDetI.Format = itm(3).Trim
                            If itm.GetUpperBound(0) > 3 Then cDetI.Format &= "," & itm(4).Trim
                        End If


                    ' The table name comes from field 2, the same field used as the input's name,
                    ' and the key and result columns come from fields 3 and 4. Any failed step
                    ' forces TableID to -1, and each later lookup runs only while the earlier ones
                    ' succeeded.
                    Case eInputType.locked
                        'set tablename + columns
                        TableID = GetTableID(FormID, itm(2))
                        cTbl = GetTable(FormID, TableID)
                        If TableID <> -1 Then ColID1 = GetTableColumnID(cTbl, itm(3))
                        If ColID1 = -1 Then TableID = -1
                        If TableID <> -1 Then ColID2 = GetTableColumnID(cTbl, itm(4))
                        If ColID2 = -1 Then TableID = -1

                    Case eInputType.Attachment
                        MessageBox.Show("Add attachment type")

                End Select


                'add objects
                .cControl(.amtControl).Details = cDetI
                If ParentID <> -1 AndAlso .cControl(ParentID).typ = eObjectType.SecVertRepeat Then
                    Dim cDetVR As clsDetailRepeat = DirectCast(.cControl(ParentID).Details, clsDetailRepeat)

                    For i As Integer = 0 To cDetVR.FixedItems.GetUpperBound(0)
                        ' One draw-input per repeat item, stacked downward: with curHeight 20 and
                        ' curSpaceY 5, item index 2 sits at PageHeight + 50.
                        ReDim Preserve .cDrawInp(.cDrawInp.GetUpperBound(0) + 1)
                        .cDrawInp(.cDrawInp.GetUpperBound(0)) = New clsDrawInput
                        .cDrawInp(.cDrawInp.GetUpperBound(0)).ControlID = .amtControl
                        With .cDrawInp(.cDrawInp.GetUpperBound(0))
                            'set variable name
                            If cDetI.InputType = eInputType.locked Then
                                If TableID <> -1 Then
                                    .Variable = GetTableItem(cTbl, ColID1, cDetVR.FixedItems(i), ColID2, False)
                                Else
                                    .Variable = "??"
                                End If
                            Else
                                .Variable = cDetI.Name & "_" & cDetVR.FixedItems(i)
                            End If
                            'set region
                            .Region.X = cForm(FormID).cSect(SectID).CurLeft
                            .Region.Y = cForm(FormID).cSect(SectID).PageHeight + (i * (curHeight + curSpaceY))
                            .Region.Width = curWidth
                            .Region.Height = curHeight

                            ' Registers the input's region with the section's highlight list,
                            ' using the placeholder text and EndText delimiter.
                            cForm(FormID).cSect(SectID).cHighlight.AddHighlight(.Region, "[      ]", eDelimiter.EndText)

                        End With
                    Next

                Else
                    ' Without a repeat parent there is one draw-input named after the input
                    ' itself, at the cursor position; a locked input's table settings are not used
                    ' here.
                    ReDim Preserve .cDrawInp(.cDrawInp.GetUpperBound(0) + 1)
                    .cDrawInp(.cDrawInp.GetUpperBound(0)) = New clsDrawInput
                    With .cDrawInp(.cDrawInp.GetUpperBound(0))
                        .ControlID = cForm(FormID).cSect(SectID).amtControl
                        'set variable name
                        .Variable = cDetI.Name
                        'set region
                        .Region.X = cForm(FormID).cSect(SectID).CurLeft
                        .Region.Y = cForm(FormID).cSect(SectID).PageHeight
                        .Region.Width = curWidth
                        .Region.Height = curHeight

                        cForm(FormID).cSect(SectID).cHighlight.AddHighlight(.Region, "[      ]", eDelimiter.EndText)

                    End With

                End If

            End If

            'increase spacing
            .CurLeft += curWidth + curSpaceX

        End With

    End Sub

    ''' <summary>
    ''' Adds a Text control carrying the text, command and link type, then emits drawn lines through
    ''' AddTextLine. Under a repeat parent the whole text is drawn once per item without wrapping.
    ''' Left-aligned text is word-wrapped against PageSizeWidth, while centred or right-aligned text
    ''' becomes a single line.
    ''' </summary>
    Private Sub AddText(ByVal g As Graphics, ByVal FormID As Integer, ByVal SectID As Integer, ByVal txt As String, ByVal ParentID As Integer, ByVal linkType As eLinkType, ByVal Command As String, ByVal IndentX As Integer)

        With cForm(FormID).cSect(SectID)

            AddControl(FormID, SectID, eObjectType.Text, ParentID)

            Dim cDetT As New clsDetailText
            cDetT.Text = txt
            cDetT.Command = Command
            cDetT.LinkType = linkType
            .cControl(.amtControl).Details = cDetT


            'add objects
            Dim TxtW As Single
            If ParentID <> -1 AndAlso .cControl(ParentID).typ = eObjectType.SecVertRepeat Then
                Dim cTxt As RectangleF


                Dim cDetVR As clsDetailRepeat = DirectCast(.cControl(ParentID).Details, clsDetailRepeat)

                For i As Integer = 0 To cDetVR.FixedItems.GetUpperBound(0)

                    ' The same string is measured on every iteration; only the vertical offset i *
                    ' NLheight changes.
                    cTxt = MeasureText(txt, cFont(curFontID).F, g)
                    AddTextLine(FormID, SectID, txt, True, cTxt, IndentX, i * NLheight)

                Next

            Else

                If .cControl(.amtControl).Align = eAlign.Left Then
                    'for left-aligned text, add word-by-word

                    Dim iTxt() As String = txt.Split(" "c)
                    Dim cTxt As String = ""
                    Dim tTxt As RectangleF
                    For i As Integer = 0 To iTxt.GetUpperBound(0)

                        ' Measures the pending text plus the next word and scales it by formScale
                        ' so it can be compared with page coordinates.
                        tTxt = MeasureText(cTxt & iTxt(i), cFont(curFontID).F, g)
                        TxtW = tTxt.Width * formScale

                        'if width exceeds page-width, 
                        If .CurLeft + TxtW > .PageSizeWidth Then
                            If cTxt <> "" Then
                                'print pending text
                                tTxt = MeasureText(cTxt, cFont(curFontID).F, g)
                                AddTextLine(FormID, SectID, cTxt, False, tTxt, 0, 0)
                                cTxt = ""
                            End If

                            ' This also runs when nothing is pending, so a single word wider than
                            ' the remaining space first moves to a fresh line.
                            .PageHeight += NLheight
                            .CurLeft = IndentX

                        End If

                        cTxt &= iTxt(i) & " "

                    Next

                    'print pending text
                    cTxt = cTxt.Trim
                    tTxt = MeasureText(cTxt, cFont(curFontID).F, g)
                    TxtW = tTxt.Width * formScale
                    ' The final remainder is trimmed and flushed, and CurLeft advances by its
                    ' scaled width so the next item continues on the same line.
                    AddTextLine(FormID, SectID, cTxt, True, tTxt, 0, 0)

                    'increase spacing
                    .CurLeft += CInt(TxtW)


                Else
                    'for center and right-aligned text

                    Dim tTxt As RectangleF = MeasureText(txt, cFont(curFontID).F, g)
                    ' Centred and right-aligned text never wraps and does not move CurLeft.
                    AddTextLine(FormID, SectID, txt, True, tTxt, 0, 0)

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Returns the bounding box of the whole string as drawn by the font on g. A 10000 by 10000
    ''' layout rectangle and a StringFormat are built once and kept in Static locals across calls.
    ''' The Region objects returned by the previous call are disposed before being replaced, and an
    ''' empty string returns a fixed 1000 by 1000 box without measuring.
    ''' </summary>
    Friend Function MeasureText(ByVal txt As String, ByVal fnt As Font, ByRef g As Graphics) As RectangleF
        Static isNew As Boolean = True
        Static rfLayout As RectangleF
        Static Fmt As StringFormat
        Static rgCharRanges(0) As CharacterRange
        Static rgDisplayRegions(0) As Region

        If isNew Then
            rfLayout = New RectangleF(0, 0, 10000, 10000)
            'always create a new StringFormat object unless you do not modify it,
            'the default value of StringFormat exists in Graphics.DefaultStringFormat
            Fmt = New StringFormat
            ' must allocate a Region object for the GetRegionScans call
            rgDisplayRegions(0) = New Region
            isNew = False
        End If

        If txt = "" Then
            'just set it to a small value
            MeasureText = New RectangleF(0, 0, 1000, 1000)
        Else
            ' Treats the whole string as one measurable range, so MeasureCharacterRanges returns
            ' one region and index 0 spans all of the text.
            rgCharRanges(0) = New CharacterRange(0, txt.Length)
            Fmt.SetMeasurableCharacterRanges(rgCharRanges)

            For Each rgOld As Region In rgDisplayRegions
                If rgOld IsNot Nothing Then rgOld.Dispose()
            Next
            rgDisplayRegions = g.MeasureCharacterRanges(txt, fnt, rfLayout, Fmt)

            MeasureText = rgDisplayRegions(0).GetBounds(g)
        End If
        Return MeasureText
    End Function

    ''' <summary>
    ''' Same measurement as the overload above, but with a caller-supplied layout rectangle and
    ''' StringFormat. The caller's format is changed, because its measurable ranges are overwritten
    ''' on each call.
    ''' </summary>
    Friend Function MeasureText(ByVal txt As String, ByVal fnt As Font, ByRef g As Graphics, ByVal r As RectangleF, ByVal f As StringFormat) As RectangleF
        Static isNew As Boolean = True
        Static rgCharRanges(0) As CharacterRange
        Static rgDisplayRegions(0) As Region

        If isNew Then
            ' must allocate a Region object for the GetRegionScans call
            rgDisplayRegions(0) = New Region
            isNew = False
        End If

        If txt = "" Then
            'just set it to a small value
            MeasureText = New RectangleF(0, 0, 1000, 1000)
        Else
            rgCharRanges(0) = New CharacterRange(0, txt.Length)
            f.SetMeasurableCharacterRanges(rgCharRanges)

            For Each rgOld As Region In rgDisplayRegions
                If rgOld IsNot Nothing Then rgOld.Dispose()
            Next
            rgDisplayRegions = g.MeasureCharacterRanges(txt, fnt, r, f)

            MeasureText = rgDisplayRegions(0).GetBounds(g)
        End If
        Return MeasureText
    End Function

    ''' <summary>
    ''' Field 1 selects LINE or BOX, and any other value adds nothing. Field 2 is X, field 3 a Y
    ''' offset below the current PageHeight, and fields 4 and 5 the width and height, all converted
    ''' with CSng using the current culture.
    ''' </summary>
    Private Sub AddShape(ByVal FormID As Integer, ByVal SectID As Integer, ByVal itm() As String)

        Dim ShapeType As eShape = eShape.none
        Select Case itm(1)
            Case "LINE"
                ShapeType = eShape.Line
            Case "BOX"
                ShapeType = eShape.Box
        End Select

        If ShapeType <> eShape.none Then

            'create new draw-shape
            With cForm(FormID).cSect(SectID)
                ' The draw-shape slot is created before AddControl so that the new control's index
                ' can be stored on it immediately afterwards.
                ReDim Preserve .cDrawShape(.cDrawShape.GetUpperBound(0) + 1)
                .cDrawShape(.cDrawShape.GetUpperBound(0)) = New clsDrawShape
                AddControl(FormID, SectID, eObjectType.Shape, -1)
                .cDrawShape(.cDrawShape.GetUpperBound(0)).ControlID = .amtControl
                With .cDrawShape(.cDrawShape.GetUpperBound(0))
                    .Shape = ShapeType
                    .Region.X = CSng(itm(2))
                    .Region.Y = cForm(FormID).cSect(SectID).PageHeight + CSng(itm(3))
                    .Region.Width = CSng(itm(4))
                    .Region.Height = CSng(itm(5))
                End With
            End With

            'reset horizontal position
            cForm(FormID).cSect(SectID).CurLeft = 0
        End If

    End Sub

End Module
