Option Compare Text

Module modUser
    Public Enum eValType
        none
        doubl
        strng
        strngErr
    End Enum

    Public Class clsProrate
        Friend Name As String
        Friend Total As Double
        ''' <summary>
        ''' This starts as an empty array, so loops over it run zero times.
        ''' </summary>
        Friend Fact() As Double = New Double(-1) {}
    End Class



    Public Enum eDirection
        nxt
        prv
        down
        up
    End Enum

    Public Class clsBEC
        Friend BEC(1) As String
        Friend Vol(1) As Double
    End Class

    Public Class clsHotSpots
        ''' <summary>
        ''' -1 means the hot spot has no item of that kind.
        ''' </summary>
        Friend DrawInputID As Integer = -1
        Friend DrawTextID As Integer = -1
        Friend DrawInsertID As Integer = -1
        Friend Rect As Rectangle
    End Class

    ''' <summary>
    ''' The alpha of 64 out of 255 makes this black about 25% opaque.
    ''' </summary>
    Friend shadow As New SolidBrush(Color.FromArgb(64, 0, 0, 0))

    ''' <summary>
    ''' InputName picks the input whose global variable receives the value. It
    ''' falls back to the current section when no edit section is set.
    ''' </summary>
    Friend Sub AddUserValue(ByRef eco As clsEconomics, ByVal InputName As String, ByVal Val As Double, ByVal RndFormat As String)
        If edtSectionID = -1 Then edtSectionID = curSectionID

        edtInputID = GetInputID(curFormID, edtSectionID, InputName)
        If edtInputID <> -1 Then
            ' The same formatted text is used as value and description. For example, 1234.5678
            ' with "0.00" gives "1234.57".
            Dim s As String = Val.ToString(RndFormat)
            AddUserValue(eco, cFormVars(curFormID).cSecVar(edtSectionID).InputVarID(edtInputID), s, s)
        End If
    End Sub
    Friend Sub addRegimeValue(ByRef Rgm As clsRegime, ByVal GlobalID As Integer, ByVal strVal As String, ByVal strDesc As String, ByVal GYLocked As Boolean)

        ' Regime entries are appended without prv/nxt links. Overwriting iFieldIndex leaves any
        ' earlier entry for the same ID unreachable by index, and no change counters move.
        ReDim Preserve Rgm.cUserField(Rgm.cUserField.GetUpperBound(0) + 1)

        Rgm.cUserField(Rgm.cUserField.GetUpperBound(0)) = New clsUserField()
        Rgm.iFieldIndex(GlobalID) = Rgm.cUserField.GetUpperBound(0)

        With Rgm.cUserField(Rgm.cUserField.GetUpperBound(0))
            .CreatedOn = Now()
            .GlobalID = GlobalID
            .nxtFieldID = -1
            .InputName = GlobalVars(GlobalID).Name
            .prvFieldID = -1
            .Value = strVal
            .Desc = strDesc
            .GYLocked = GYLocked
            ' The message is suppressed only when batch mode and quiet batch mode are both on.
            If Not bBatchMode OrElse Not bQuietBatchMode Then
                AddMsg(Rgm.filename & "  " & .InputName & " = " & .Value, eMsgTyp.info)
            End If
        End With
    End Sub
    Friend Sub AddUserValue(ByRef eco As clsEconomics, ByVal globalID As Integer, ByVal strVal As String, ByVal strDesc As String)
        Dim fldIndex As Integer = -1 'The index of the item in eco that is being modified

        Dim previousValue As String = ""
        fldIndex = eco.iFieldIndex(globalID)
        If fldIndex <> -1 Then
            previousValue = eco.cUserField(fldIndex).Value
        End If

        ' An identical value adds no history entry and no change count. With no earlier entry
        ' previousValue is "", so entering "" on an unset field does nothing.
        If strVal = previousValue Then Return
        'The value being entered is the same so just return.

        ReDim Preserve eco.cUserField(eco.cUserField.GetUpperBound(0) + 1)

        eco.cUserField(eco.cUserField.GetUpperBound(0)) = New clsUserField()

        If fldIndex <> -1 Then 'Chain any previous changes
            eco.cUserField(fldIndex).nxtFieldID = eco.cUserField.GetUpperBound(0)
        End If

        With eco.cUserField(eco.cUserField.GetUpperBound(0))
            .CreatedOn = Now()
            .GlobalID = globalID
            .nxtFieldID = -1
            .InputName = GlobalVars(globalID).Name
            .prvFieldID = eco.iFieldIndex(globalID)
            .Ident = ""
            .Value = strVal
            .Desc = strDesc
            Dim prvInfo As String
            If .prvFieldID <> -1 Then
                prvInfo = "   (" & eco.cUserField(.prvFieldID).Value & ")"
            Else
                prvInfo = ""
            End If

            AddMsg(eco.Header.Name & "  " & .InputName & " = " & .Value & prvInfo, eMsgTyp.info)
            eco.ChangesSinceLastSave += 1
            ProjectChanges += 1
        End With

        ' iFieldIndex always points at the newest entry for a global ID. Older entries stay in
        ' cUserField as history and are reached through prvFieldID and nxtFieldID.
        eco.iFieldIndex(globalID) = eco.cUserField.GetUpperBound(0)
    End Sub

    '                           AddLine
    '---------------------------------------------------------------------
    'This function adds a line of text to an array of lines and increments
    'the curLine pointer automatically reindexing if necessary.
    '---------------------------------------------------------------------
    Friend Sub AddLine(ByVal txt As String, ByRef lines() As String, ByRef curLine As Integer)

        ' curLine is advanced before writing, so it starts at -1 for index 0. A full array grows
        ' by 100; an upper bound of 99 becomes 199.
        curLine = curLine + 1

        While curLine > lines.GetUpperBound(0)
            ReDim Preserve lines(lines.GetUpperBound(0) + 100)
        End While

        lines(curLine) = txt
    End Sub

    '                         ConvertInput
    '---------------------------------------------------------------------
    'This function takes a edit string line from the user or the text file
    'and seperates it into the variable being changed and any other data that
    'is provided.
    '---------------------------------------------------------------------
    Friend Sub ConvertInput(ByVal txt As String, ByRef var As String, ByRef val() As String)
        Dim p As Integer = txt.IndexOf("="c)

        If p = -1 Then
            var = txt.Trim.ToUpper
            ReDim val(-1)
        Else
            var = txt.Substring(0, p).Trim.ToUpper
            ' Only the first "=" splits the line. For example, "rate = 5 | kg" gives var "RATE"
            ' and values "5" and "kg". With no "=" the value array is empty and the trim loop does
            ' nothing.
            val = txt.Substring(p + 1).Split("|"c)
        End If

        For i As Integer = 0 To val.GetUpperBound(0)
            val(i) = val(i).Trim
        Next
    End Sub
    Private Function GetDrawItemID(ByVal FormID As Integer, ByVal SectID As Integer, ByVal VarName As String) As Integer
        'Called to look up where "VarName" occurs and returns the index in cDrawInp
        For i As Integer = 0 To cForm(FormID).cSect(SectID).cDrawInp.GetUpperBound(0)
            If cForm(FormID).cSect(SectID).cDrawInp(i).Variable = VarName Then
                Return i
            End If
        Next
        Return -1
    End Function
    Friend Sub ClickForm(ByRef Rgm As clsRegime, ByVal FormID As Integer, ByVal SectID As Integer, ByVal x As Integer, ByVal y As Integer, ByVal button As MouseButtons, ByVal pnl As Panel)

        Dim textID As Integer
        Dim inpID As Integer
        Dim InsrtID As Integer

        'Checks to see if there is a button on the picture at the
        'location clicked on. If so then it calls the subroutine to handle that
        'click
        GetControlID(x, y, FormID, SectID, inpID, textID, InsrtID)

        ' Inserts are nested sections. y is moved into the inserted section's space by the
        ' insert's scaled top and the hit test repeats; x is not shifted.
        While InsrtID <> -1
            y -= CInt(cForm(FormID).cSect(SectID).cDrawInsert(InsrtID).Region.Top / formScale)
            SectID = cForm(FormID).cSect(SectID).cDrawInsert(InsrtID).SectID
            GetControlID(x, y, FormID, SectID, inpID, textID, InsrtID)

        End While

        If inpID <> -1 Then
            With cForm(FormID).cSect(SectID)
                Dim drwInp As clsDrawInput = .cDrawInp(inpID)
                Dim input As clsDetailInput = .cControl(drwInp.ControlID).Details

                ' A field locked by the regime only shows a notice and sets no edit state.
                If Rgm.iFieldIndex(cFormVars(FormID).cSecVar(SectID).InputVarID(inpID)) <> -1 AndAlso _
                   Rgm.cUserField(Rgm.iFieldIndex(cFormVars(FormID).cSecVar(SectID).InputVarID(inpID))).GYLocked Then
                    MessageBox.Show("This variable is read only because it was set by " _
                                    & Rgm.GYModelName, "Read Only Variable", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    edtGlobalID = cFormVars(FormID).cSecVar(SectID).InputVarID(inpID)

                    edtInputID = inpID
                    edtDrawInput = drwInp
                    edtInputDetails = input
                    edtSectionID = SectID
                    ' Regions are stored at form scale; dividing by formScale gives screen pixels.
                    edtCellRect.X = edtDrawInput.Region.X / formScale
                    edtCellRect.Y = edtDrawInput.Region.Y / formScale
                    edtCellRect.Width = edtDrawInput.Region.Width / formScale
                    edtCellRect.Height = edtDrawInput.Region.Height / formScale
                    ' After the menu opens, edtInputDetails is cleared, so a right-click leaves no
                    ' input details in the edit state.
                    If button = Windows.Forms.MouseButtons.Right AndAlso edtInputDetails IsNot Nothing Then
                        RightClickMenu(pnl, x - HorzScrollPos, y - VertScrollPos)
                        edtInputDetails = Nothing
                    End If
                End If
            End With
        End If

        If textID <> -1 Then
            Dim ctrlID As Integer = cForm(FormID).cSect(SectID).cDrawText(textID).ControlID
            Dim control As clsDetailText = cForm(FormID).cSect(SectID).cControl(ctrlID).Details
            ' The control's Command is the message body and its Text the caption.
            MessageBox.Show(control.Command, control.Text)
        End If
    End Sub

    Friend Function GetUserValue(ByRef eco As clsEconomics, ByRef Rgm As clsRegime, ByVal GlobalID As Integer) As String
        ' Economics values take precedence over regime values; "" means neither is set.
        If eco.iFieldIndex(GlobalID) <> -1 Then Return eco.cUserField(eco.iFieldIndex(GlobalID)).Value
        If Rgm.iFieldIndex(GlobalID) <> -1 Then Return Rgm.cUserField(Rgm.iFieldIndex(GlobalID)).Value
        Return ""
    End Function
    Friend Function GetNextInputID(ByVal curID As Integer, ByVal direction As eDirection) As Integer
        ' -1 passes through. The lookup uses curFormID and curSectionID, not the caller's form.
        If curID = -1 Then Return -1

        Return cForm(curFormID).cSect(curSectionID).cDrawInp(curID).nextContID(direction)
    End Function
    Friend Sub ClearHotSpot(ByVal FormID As Integer, ByVal SectID As Integer)
        If FormID <> -1 Then
            ' Resizing to -1 empties the array; a FormID of -1 means no form is open.
            ReDim Preserve cForm(FormID).cSect(SectID).cHotSpots(-1)
        End If

    End Sub
    Friend Sub AddHotSpot(ByVal FormID As Integer, ByVal SectID As Integer, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal DrawInputID As Integer, ByVal DrawTextID As Integer, ByVal DrawInsertID As Integer)
        With cForm(FormID).cSect(SectID)
            ReDim Preserve .cHotSpots(.cHotSpots.GetUpperBound(0) + 1)
            .cHotSpots(.cHotSpots.GetUpperBound(0)) = New clsHotSpots()
            With .cHotSpots(.cHotSpots.GetUpperBound(0))
                .Rect = New Rectangle(x, y, width, height)
                .DrawInputID = DrawInputID
                .DrawTextID = DrawTextID
                .DrawInsertID = DrawInsertID
            End With
        End With
    End Sub
    Friend Function GetInputID(ByVal FormID As Integer, ByVal SectID As Integer, ByVal InputName As String) As Integer
        'Called to look up where "VarName" occurs and returns the index in cDrawInp
        With cForm(FormID).cSect(SectID)
            For i As Integer = 0 To .cDrawInp.GetUpperBound(0)
                If .cDrawInp(i).Variable = InputName Then Return i
            Next
        End With
        Return -1
    End Function
    Friend Sub GetControlID(ByVal x As Integer, ByVal y As Integer, ByVal FormID As Integer, ByVal SectID As Integer, ByRef InputID As Integer, ByRef TextID As Integer, ByRef InsertID As Integer)
        InputID = -1
        TextID = -1
        InsertID = -1

        With cForm(FormID).cSect(SectID)
            ' A click outside the section bitmap leaves all three IDs at -1.
            If x <= .bForm.Width AndAlso y <= .bForm.Height Then

                For Each hsp As clsHotSpots In .cHotSpots
                    With hsp
                        ' Hot spots are tested in the order added and the first hit wins. Edges
                        ' count, since both comparisons include Bottom and Right.
                        If y >= .Rect.Top AndAlso y <= .Rect.Bottom AndAlso
                            x >= .Rect.Left AndAlso x <= .Rect.Right Then
                            InputID = .DrawInputID
                            TextID = .DrawTextID
                            InsertID = .DrawInsertID
                            Exit For
                        End If
                    End With
                Next
            End If
        End With
    End Sub
    Friend Sub DrawInputNew(ByVal bForm As Bitmap, ByVal drwInp As clsDrawInput, ByVal UserField As clsUserField, ByVal con As clsControl, _
                                  ByVal Xoffset As Integer, ByVal Yoffset As Integer, ByVal CopyForm As Boolean, _
                                  ByVal SkipRedraw As Boolean, Optional ByVal RegimeSet As Boolean = False)


        Dim BrushForeGround As Brush = BrushInput
        Dim f As Font = cFont(con.FontID).F
        Dim TextValue As String = ""
        Dim input As clsDetailInput = con.Details

        Dim fntWing As Integer = GetFontID("Wingdings") 'Symbols used for checkbox selection - user entered characters will not work
        Dim rectF As New RectangleF()
        Dim rectD As New RectangleF
        Dim sf As New StringFormat()
        sf.LineAlignment = StringAlignment.Center
        rectF.X = drwInp.Region.X / formScale
        rectF.Y = drwInp.Region.Y / formScale
        ' The rectangle is widened by one pixel in each direction beyond the scaled region.
        rectF.Width = drwInp.Region.Width / formScale + 1
        rectF.Height = drwInp.Region.Height / formScale + 1
        rectD = rectF
        rectD.Offset(Xoffset, Yoffset)

        If CopyForm AndAlso bForm IsNot Nothing Then
            ' This restores the form background under the cell before drawing, so the new text
            ' does not overprint the old.
            gComp.DrawImage(bForm, rectD, rectF, GraphicsUnit.Pixel)
        End If

        If UserField IsNot Nothing Then
            TextValue = UserField.Value
            ' A non-empty description is shown in place of the raw value.
            If UserField.Desc <> "" Then
                TextValue = UserField.Desc
            End If
        Else
            TextValue = drwInp.DefaultVal
            ' With no stored value and no default, nothing is drawn and the panel copy is skipped
            ' too.
            If TextValue = "" Then GoTo nope
            f = New Font(f, FontStyle.Italic)
            BrushForeGround = BrushDefaultVal
        End If

        If RegimeSet Then
            BrushForeGround = cBrush(GetBrushID("Disabled")).B
        End If

        Select Case input.InputType
            Case eInputType.Checkbox

                ' The box is a square whose side is the region height less 40 form units, starting
                ' 20 units down, so it is vertically centred. With height 100 and formScale 2,
                ' that is a 30 px square 10 px down.
                If RegimeSet Then gComp.DrawRectangle(cPen(GetPenID("Disabled")).P, Xoffset + drwInp.Region.X / formScale, Yoffset + (drwInp.Region.Y + 20) / formScale, (drwInp.Region.Height - 40) / formScale, (drwInp.Region.Height - 40) / formScale)

                If UserField IsNot Nothing Then TextValue = UserField.Value
                ' The first list item's key is the checked state.
                If TextValue = input.ListItems(0).Key() Then
                    gComp.DrawString("ü", cFont(fntWing).F, BrushForeGround, rectD.X - 2, rectD.Y) 'No perform a check test
                Else
                    If RegimeSet Then gComp.DrawString("û", cFont(fntWing).F, BrushForeGround, rectD.X - 2, rectD.Y) 'No perform a check test
                End If

            Case eInputType.numeric
                If input.Format <> "" AndAlso IsNumeric(TextValue) Then
                    TextValue = Convert.ToDouble(TextValue).ToString(input.Format)
                End If
                sf.Alignment = StringAlignment.Far
                Dim w As Single = MeasureText(TextValue, f, gComp).Width
                gComp.DrawString(TextValue, f, BrushForeGround, rectD, sf)
                If RegimeSet Then gComp.DrawRectangle(cPen(GetPenID("Disabled")).P, Xoffset + drwInp.Region.X / formScale, Yoffset + drwInp.Region.Y / formScale, drwInp.Region.Width / formScale, drwInp.Region.Height / formScale)

            Case eInputType.Method, eInputType.list, eInputType.text
                sf.Alignment = StringAlignment.Near
                ' This uses the control's own font, so the italic default-value font set above
                ' does not apply to these types.
                gComp.DrawString(TextValue, cFont(con.FontID).F, BrushForeGround, rectD, sf)
                If RegimeSet Then gComp.DrawRectangle(cPen(GetPenID("Disabled")).P, Xoffset + drwInp.Region.X / formScale, Yoffset + drwInp.Region.Y / formScale, drwInp.Region.Width / formScale, drwInp.Region.Height / formScale)

            Case eInputType.locked
            Case eInputType.PlaceHolder
            Case eInputType.Coordiantes
        End Select

        If CopyForm And Not SkipRedraw Then
            Dim rectSRC As RectangleF
            rectSRC = New RectangleF()
            rectSRC = rectD
            rectSRC.Offset(HorzScrollPos, VertScrollPos)
            ' The composed cell is copied to the panel at its position shifted by the scroll
            ' offsets.
            gPanel.DrawImage(bComp, rectSRC, rectD, GraphicsUnit.Pixel)
        End If
nope:
        If f IsNot cFont(con.FontID).F Then f.Dispose()
    End Sub

    Friend Function GetUserField(ByRef eco As clsEconomics, ByVal GlobalID As Integer) As clsUserField
        ' Only the economics entry is consulted here, never the regime.
        If eco.iFieldIndex(GlobalID) = -1 Then Return Nothing
        'isn't filled in, therefore get value from GYState
        'If not on region level find last user setting

        Return eco.cUserField(eco.iFieldIndex(GlobalID))
    End Function
    Friend Function GetVarNames(ByVal FormID As Integer, ByVal SectID As Integer, ByVal Pattern As String) As String()
        'Called to provide a list of possible variables names matching the input pattern for the display of the drop-down list
        Dim names(-1) As String
        With cForm(FormID).cSect(SectID)
            Pattern = Pattern.Trim.ToUpper
            For i As Integer = 0 To .cCalc.GetUpperBound(0)
                ' The pattern is compared after a "{" is prepended to each name, so callers pass
                ' text that starts with "{". Calcs are listed before inputs, and duplicates are
                ' kept.
                If ("{" & .cCalc(i).Name).StartsWith(Pattern) Then
                    ReDim Preserve names(names.GetUpperBound(0) + 1)
                    names(names.GetUpperBound(0)) = "{" & .cCalc(i).Name & "}"
                End If
            Next

            For i As Integer = 0 To .cDrawInp.GetUpperBound(0)
                If ("{" & .cDrawInp(i).Variable).StartsWith(Pattern) Then
                    ReDim Preserve names(names.GetUpperBound(0) + 1)
                    names(names.GetUpperBound(0)) = "{" & .cDrawInp(i).Variable & "}"
                End If
            Next
        End With
        Return names
    End Function
    '                              GetValueDbl
    '---------------------------------------------------------------------
    'This function returns a numeric value for a "Value" variable any
    'character is returned as zeros.
    '---------------------------------------------------------------------
    Friend Function GetValueDbl(ByRef eco As clsEconomics, ByRef Rgm As clsRegime, ByVal cValue As clsValue, ByVal ActivityID As Integer) As Double
        Return StrToDbl(GetValue(eco, Rgm, cValue, ActivityID))
    End Function
    Friend Function StrToDbl(ByVal sValue As String) As Double
        If IsNumeric(sValue) Then
            ' NaN text becomes 0 so it does not spread through sums. Non-numeric and empty text
            ' also give 0.
            If sValue = "NaN" Then
                Return 0
            Else
                Return Convert.ToDouble(sValue)
            End If
        End If
        Return 0
    End Function
    '                            GetValue
    '---------------------------------------------------------------------
    'This function returns a value based on the variable stored in the
    'clsValue structure passed to the fuction. This provides a standard
    'method for providing the value of a variable of different types.
    '---------------------------------------------------------------------
    Friend Function GetValue(ByRef eco As clsEconomics, ByRef Rgm As clsRegime, ByRef Value As clsValue, ByVal ActivityID As Integer, Optional ByVal fmt As String = "", Optional ByVal ReturnDesc As Boolean = False) As String
        '---------------------------------------------------------------------
        'NOTE:  Given the {CostTargetMaint} variable we first have to determine
        '       what it is pointing to and look it up.  The first thing to find
        '       out is if it is of concept "{ECO_..." or an input variable.  Given
        '       a Variable we will first ask the question is that variable of Concept ECO?
        '       Second, if not, is it a variable on a form?  We can then query for the value.
        '       The concept "-CURRENT" .... YEAR is handled  by taking the Type set to ECO
        '       and the Name to "YEAR" the value will be stored in GY.
        '       The concept {ACTIVITIES}-xxx is handled the same as {ECO_xxx.} except the
        '       the variable passed to this function will have the activity name removed.
        '       ie from {APPLES-Application Day}  to {Application Day} if this type is set to
        '       {ACTIVITIES} then the function must add "APPLES-" or so to the var before calling.
        '       Points to note as "Local copies of data".  Given the variable of the type, I
        '       need to remove external names.
        '------------------------------------------ --------------------------

        Dim strVal As String = ""
        Try
            '
            'Note if the variable has been set at an earlier stage
            'then the Type would have changed to stNotSet and the actual index would have been set
            'Therefore only test those Types that could result in resolution being required
            If Value.eType = eValueType.NotSet Then

                'Resolve the Type & Value.Name first
                'Then get the value from the housed locations

                If Value.Name Is Nothing Then Return ""
                Value.Name = Value.Name.Trim().ToUpper()
                ' Names without a leading brace keep NotSet and come back from Case Else as
                ' literals. They are already trimmed and upper-cased, so " abc " returns "ABC" and
                ' "12.5" returns "12.5".
                If Value.Name.StartsWith("{") Then
                    '++++++++++++++
                    'NOTE: This code assumes that a problem could occur from a variable name that may start with INFO... only.
                    '   The problem is sort of solved by assuming that if we have an ACTIVITY var in a variable, we are calling
                    '    a variable from (most likely) a method within the same activity.
                    If Value.Name.StartsWith("{INFO_", StringComparison.CurrentCultureIgnoreCase) Then
                        Value.eType = eValueType.Information
                    End If
                    If Value.Name.StartsWith("{ECO_", StringComparison.CurrentCultureIgnoreCase) Then
                        Value.eType = eValueType.ECO
                    End If
                    ' This test runs after the INFO_ and ECO_ tests and overrides them.
                    ' "{{ACTIVITY}_RATEHA}" is kept NotSet so it falls through to the
                    ' method-section search below.
                    If Value.Name.Contains("{ACTIVITY}") Then
                        If Value.Name = "{{ACTIVITY}_RATEHA}" Then
                            Value.eType = eValueType.NotSet
                        Else
                            Value.eType = eValueType.ActivitySpecificVar
                        End If
                    End If

                    '                                   Check if it matches a calculation variable on any form
                    If Value.eType = eValueType.NotSet Then
                        ' Search order matters. A calc owned by the current activity shadows an
                        ' input variable with the same name, and both shadow the cross-activity
                        ' search further down.
                        For i As Integer = 0 To GlobalCalc.GetUpperBound(0)
                            If GlobalCalc(i).ActID <> ActivityID Then Continue For 'Note all activities must calculate themselves
                            If "{" & cForm(GlobalCalc(i).FormID).cSect(GlobalCalc(i).SectID).cCalc(GlobalCalc(i).CalcID).Name & "}" = Value.Name Then
                                Value.Index = i
                                Value.eType = eValueType.GlobalCalc
                                Exit For
                            End If
                        Next
                    End If
                    '                                   Check if it matches an input variableon any form
                    If Value.eType = eValueType.NotSet Then
                        For i As Integer = 0 To GlobalVars.GetUpperBound(0)
                            ' Option Compare Text makes this = comparison case-insensitive, as are
                            ' the other = string tests in this module.
                            If "{" & GlobalVars(i).Name & "}" = Value.Name Then
                                Value.Index = i
                                Value.eType = eValueType.GlobalVar
                                Exit For
                            End If
                        Next
                    End If

                    'As we don't yet know the activity ID, we we first pass back a generic pointer for a section level calculation.

                    Dim checkValue As String = ""
                    If Value.eType = eValueType.NotSet Then
                        ' This pass only considers calcs in their activity's current method
                        ' section, so setupActTemp must have set curMethodSection first. A calc
                        ' named "{ACTIVITY}_RATEHA" on activity "APPLES" matches
                        ' "{APPLES_RATEHA}".
                        For i As Integer = 0 To GlobalCalc.GetUpperBound(0)
                            checkValue = "{" & cForm(GlobalCalc(i).FormID).cSect(GlobalCalc(i).SectID).cCalc(GlobalCalc(i).CalcID).Name & "}"
                            If GlobalCalc(i).SectID = cActTemp(GlobalCalc(i).ActID).curMethodSection Then
                                If checkValue.Contains("{ACTIVITY}") Then
                                    checkValue = checkValue.Replace("{ACTIVITY}", cActTemp(GlobalCalc(i).ActID).Name)
                                End If
                                If checkValue = Value.Name Then
                                    Value.Index = i
                                    Value.eType = eValueType.GlobalCalc
                                    Exit For
                                End If
                            End If

                        Next
                    End If
                End If
            End If
            If Value.eType = eValueType.ActivitySpecificVar Then
                'Check if we are calling the variable from within the same activity
                Value.Index = -1
                ' For example, "{{ACTIVITY}_DAY}" on activity "APPLES" is looked up as
                ' "{APPLES_DAY}" among the input variables, ignoring case.
                Dim lookup As String = Value.Name.Replace("{ACTIVITY}", cActTemp(ActivityID).Name)

                'Find variable within the main region of the Var array.
                For i As Integer = 0 To GlobalVars.GetUpperBound(0)
                    'If the variable datatype is actually an activity specific variable - then it cannot hook into a multi activity specific variable
                    If String.Compare("{" & GlobalVars(i).Name & "}", lookup, True) = 0 Then
                        Value.Index = i
                        Exit For
                    End If
                Next

                'No datatype has been found and allocated 
                'Therefore it must be of an activity setting specific variable - ie refemc or refvalue
                If Value.Index = -1 Then
                    Value.eType = eValueType.ActivitySpecificCalc
                End If
            End If
            If Value.eType = eValueType.ActivitySpecificCalc Then
                'As we don't yet know the activity ID, we we first pass back a generic pointer for a section level calculation.
                For i As Integer = 0 To GlobalCalc.GetUpperBound(0)
                    If GlobalCalc(i).ActID <> ActivityID Then Continue For 'Note all activities must calculate themselves
                    ' This compares the unreplaced name, so it only finds calcs of this activity
                    ' whose own name contains the literal "{ACTIVITY}". If none match, Index stays
                    ' -1 and the result is "".
                    If "{" & cForm(GlobalCalc(i).FormID).cSect(GlobalCalc(i).SectID).cCalc(GlobalCalc(i).CalcID).Name & "}" = Value.Name Then
                        Value.Index = i
                        Exit For
                    End If
                Next
            End If

            Select Case Value.eType
                Case eValueType.Information
                    strVal = GetValueInfo(eco, Rgm, Value.Name)

                Case eValueType.ECO
                    strVal = GetValueECO(eco, Rgm, Value.Name)

                Case eValueType.GlobalCalc, eValueType.ActivitySpecificCalc
                    If Value.Index <> -1 Then
                        ' This reads whatever CalcCalc last stored for this index, so the result
                        ' depends on calcs being evaluated before the ones that read them.
                        strVal = eco.cCalcResults(Value.Index).sValue
                    End If
                    ' Calculation references go back to NotSet after every read, because the
                    ' matching calc index depends on ActivityID. The next call for another
                    ' activity then resolves the name again instead of reusing this activity's
                    ' index.
                    Value.eType = eValueType.NotSet

                Case eValueType.GlobalVar, eValueType.ActivitySpecificVar
                    ' Lookup order is the economics entry, then the regime entry, then the default
                    ' of the variable's first draw input. The Desc and default returns leave
                    ' before fmt is applied.
                    If eco.iFieldIndex(Value.Index) <> -1 Then
                        If ReturnDesc Then Return eco.cUserField(eco.iFieldIndex(Value.Index)).Desc
                        strVal = eco.cUserField(eco.iFieldIndex(Value.Index)).Value
                    ElseIf Rgm.iFieldIndex(Value.Index) <> -1 Then
                        If ReturnDesc Then Return Rgm.cUserField(Rgm.iFieldIndex(Value.Index)).Desc
                        strVal = Rgm.cUserField(Rgm.iFieldIndex(Value.Index)).Value
                    Else
                        Dim vidref As clsVarID = GlobalVars(Value.Index).VarID(0)
                        Return cForm(vidref.FormID).cSect(vidref.SectID).cDrawInp(vidref.DrawInpID).DefaultVal

                    End If

                Case Else
                    Return Value.Name

            End Select
        Catch ex As Exception
            ' On an exception, the message names the activity and variable, and execution falls
            ' through with strVal as it stood before the error.
            AddMsg(cActTemp(ActivityID).Name & "-" & Value.Name & ": " & ex.Message, eMsgTyp.err)
        End Try

        If fmt = "" Then Return strVal
        If IsNumeric(strVal) Then Return Convert.ToDouble(strVal).ToString(fmt)
        Return strVal
    End Function
    Friend Sub calcActTemp(ByRef eco As clsEconomics, ByRef rgm As clsRegime, ByRef sett As clsDiscountAssumptions)
        'STEP 1 - Calculate activity day variables
        For i As Integer = 0 To cActTemp.GetUpperBound(0)
            ReCalcActivity(i, eco, rgm, sett)
        Next
    End Sub
    Friend Sub setupActTemp(ByRef eco As clsEconomics, ByRef rgm As clsRegime)
        'The expandable ID calculation relies upon the current activity being on or off by default.
        'STEP 0A - Calculate "On" variable for activities.
        For i As Integer = 0 To cActTemp.GetUpperBound(0)
            If cActTemp(i).gidActOn <> -1 Then
                Dim tmpValue As String = GetUserValue(eco, rgm, cActTemp(i).gidActOn)
                ' Under Option Compare Text these tests ignore case. -1 means hidden, 1 on and 0
                ' shown. Any other value uses the activity's DefaultHide.
                If tmpValue = "HIDE" Then
                    cActTemp(i).curActivityOn = -1
                ElseIf tmpValue = "1" Then
                    cActTemp(i).curActivityOn = 1
                ElseIf tmpValue = "0" OrElse tmpValue = "SHOW" Then
                    cActTemp(i).curActivityOn = 0
                Else
                    If cActTemp(i).DefaultHide Then
                        cActTemp(i).curActivityOn = -1
                    Else
                        cActTemp(i).curActivityOn = 0
                    End If
                End If
            End If

            'Setup the year ID based upon the activity that it is linked to in the information provided
            'This calculation relies upon the current activty being on or off by default.
            If cActTemp(i).gidYear <> -1 Then
                If IsNumeric(GetUserValue(eco, rgm, cActTemp(i).gidYear)) Then
                    cActTemp(i).curYear = Convert.ToDouble(GetUserValue(eco, rgm, cActTemp(i).gidYear))
                Else
                    ' Non-numeric year text gives 0.
                    cActTemp(i).curYear = 0 'No year can be on zero
                End If
            End If

            'Setup the year ID based upon the activity that it is linked to in the information provided
            cActTemp(i).curMethodSection = cActTemp(i).cMethods.GetUpperBound(0)
            If cActTemp(i).gidMeth <> -1 Then
                If IsNumeric(GetUserValue(eco, rgm, cActTemp(i).gidMeth)) Then
                    cActTemp(i).curMethodSection = Convert.ToInt32(GetUserValue(eco, rgm, cActTemp(i).gidMeth)) + 1
                End If
            End If

        Next

        'Setup the "hot spot" expansion ID - based upon the duplicates and state of previous activities.
        For i As Integer = 0 To cActTemp.GetUpperBound(0)
            With cActTemp(i)
                .Locked = False
                .ExpandableID = -1
                .Collapsible = False
                'Set lock to current lock status
                Dim n As Integer = -1
                If cActTemp(i).gidActOn <> -1 Then n = rgm.iFieldIndex(cActTemp(i).gidActOn)
                If n <> -1 Then
                    .Locked = rgm.cUserField(n).GYLocked
                End If

                ' Only unlocked originals or first copies (DuplicateID below 2) scan the
                ' consecutive run of higher duplicates that follows them.
                If Not .Locked AndAlso .DuplicateID < 2 Then
                    For j As Integer = i + 1 To cActTemp.GetUpperBound(0)
                        'Only test for one duplicate above - Further up can be determined at that duplicate level or higher
                        If cActTemp(j).DuplicateID <= 1 Then
                            'Drop out of the for loop as the next activity is not a duplicate
                            Exit For
                        End If
                        ' -1 means no duplicates follow, -2 means duplicates follow but none are
                        ' hidden, and an index names the first hidden one. For example, with i=3
                        ' (dup 1), 4 (dup 2, shown), 5 (dup 3, hidden) and 6 (dup 1), activity 3
                        ' gets 5.
                        .ExpandableID = -2 'Note -2 used as undefined by, can have controls which are expandable
                        If cActTemp(j).curActivityOn = -1 Then
                            .ExpandableID = j
                            Exit For
                        End If
                    Next
                End If


                'Set items that can be removed as a duplicate
                If .DuplicateID > 1 Then
                    .Collapsible = Not .Locked 'If fields controlling duplicate are locked, then they cannot be collapsed
                End If

            End With
        Next
    End Sub
    Friend Function CalcCalc(ByVal c As Integer, ByRef eco As clsEconomics, ByRef rgm As clsRegime, ByRef sett As clsDiscountAssumptions) As Boolean

        ' The old text is kept so Changed can be worked out at the end. Clearing sValue first
        ' means a calc that reads itself during evaluation sees "", not its previous result.
        Dim strOld As String = eco.cCalcResults(c).sValue

        eco.cCalcResults(c).sValue = ""
        Dim SectID As Integer = GlobalCalc(c).SectID
        Dim FormID As Integer = GlobalCalc(c).FormID
        Dim ActID As Integer = GlobalCalc(c).ActID
        Dim param() As Object
        Dim num As Double
        ' This updates the shared curFormID as a side effect, and GetNextInputID reads it.
        curFormID = GlobalCalc(c).FormID
        With cForm(GlobalCalc(c).FormID).cSect(GlobalCalc(c).SectID).cCalc(GlobalCalc(c).CalcID)
            Select Case .CalcType
                Case eCalcType.func
                    ' Parameters being Nothing is the only path that returns an explicit value.
                    If .Parameters Is Nothing Then
                        eco.cCalcResults(c).sValue = Nothing
                        Return False
                    End If

                    ReDim param(.Parameters.GetUpperBound(0))

                    For i As Integer = 0 To param.GetUpperBound(0)

                        Dim tempVal As String = ""
                        ' Parameters that are neither numeric nor references stay Nothing in
                        ' param. Referenced values are converted by the declared parameter type,
                        ' and non-numeric text becomes 0 or 0.0.
                        If IsNumeric(.Parameters(i).Name) Then
                            param(i) = Convert.ToInt32(.Parameters(i).Name)
                        ElseIf .Parameters(i).Name.StartsWith("{") Then
                            tempVal = GetValue(eco, rgm, .Parameters(i), ActID)
                            If cForm(FormID).cClass.cFuncMPS(.FuncID).paramType(i) = "integer" Then
                                If IsNumeric(tempVal) Then
                                    param(i) = Convert.ToInt32(tempVal)
                                Else
                                    param(i) = 0
                                End If
                            ElseIf cForm(FormID).cClass.cFuncMPS(.FuncID).paramType(i) = "double" Then
                                If IsNumeric(tempVal) Then
                                    param(i) = Convert.ToDouble(tempVal)
                                Else
                                    param(i) = 0.0#
                                End If
                            Else
                                param(i) = tempVal
                            End If

                        End If

                    Next
                    ' An exception thrown by the invoked method reaches the caller wrapped in
                    ' TargetInvocationException, since nothing here catches it.
                    eco.cCalcResults(c).sValue = cForm(FormID).cClass.cFuncMPS(.FuncID).mi.Invoke(cForm(FormID).cClass.inst, param).ToString()
                Case eCalcType.lookup, eCalcType.lookup_nomsg
                    Dim tbl As clsTable = GetTable(FormID, .LookupTableID)
                    ' The column is resolved once when unset, but a return column given as a
                    ' reference is resolved again on every evaluation.
                    If .ReturnValue.ColID = -1 Or .ReturnValue.Name.Contains("{") Then
                        .ReturnValue.ColID = GetTableColumnID(tbl, GetValue(eco, rgm, .ReturnValue, ActID))
                    End If
                    eco.cCalcResults(c).sValue = GetTableItem(tbl, .Where(0).ColID, GetValue(eco, rgm, .Where(0), ActID), .ReturnValue.ColID, .CalcType = eCalcType.lookup_nomsg)

                Case eCalcType.min
                    Dim v As Double
                    Dim min As Double
                    For i As Integer = 0 To .Where.GetUpperBound(0)
                        v = GetValueDbl(eco, rgm, .Where(i), ActID)
                        ' The first value seeds the result. Non-numeric inputs count as 0, so min
                        ' of 5 and "abc" is 0, and an empty Where list gives 0.
                        If i = 0 OrElse v < min Then min = v
                    Next
                    eco.cCalcResults(c).sValue = min.ToString

                Case eCalcType.max
                    Dim v As Double
                    Dim max As Double
                    For i As Integer = 0 To .Where.GetUpperBound(0)
                        v = GetValueDbl(eco, rgm, .Where(i), ActID)
                        If i = 0 OrElse v > max Then max = v
                    Next
                    eco.cCalcResults(c).sValue = max.ToString

                Case eCalcType.sumall, eCalcType.add
                    Dim dValue As Double = 0.0#
                    For i As Integer = 0 To .Where.GetUpperBound(0)
                        ' Forcing NotSet makes every term resolve again on each evaluation. For
                        ' example, 2 + "x" + 3.5 gives "5.5", with no Format applied.
                        .Where(i).eType = eValueType.NotSet
                        dValue = dValue + GetValueDbl(eco, rgm, .Where(i), ActID)
                    Next

                    eco.cCalcResults(c).sValue = dValue.ToString

                Case eCalcType.sumrows
                    'Resolve input header ID etc
                    If .Where(1).eType = eValueType.NotSet Then
                        ' NotFound is set before searching so a name that never matches is not
                        ' searched for again on later evaluations.
                        .Where(1).eType = eValueType.NotFound
                        For j0 As Integer = 0 To cForm(FormID).cSect(0).amtControl
                            If cForm(FormID).cSect(0).cControl(j0).typ = eObjectType.Input Then
                                Dim inp As clsDetailInput = cForm(FormID).cSect(0).cControl(j0).Details
                                If inp.Name = .Where(0).Name Then
                                    .Where(0).Index = j0
                                    For j1 As Integer = 0 To inp.ListItems.GetUpperBound(0)
                                        If inp.ListItems(j1).Key = .Where(1).Name Then
                                            .Where(1).ColID = j1
                                            .Where(1).eType = eValueType.GridColumn
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If


                Case eCalcType.divide
                    Dim g As Double = GetValueDbl(eco, rgm, .Where(1), ActID)
                    ' A zero divisor gives 0 instead of infinity. For example, 10 / 4 with Format
                    ' "0.00" gives "2.50".
                    If g = 0 Then

                        num = 0
                    Else
                        num = GetValueDbl(eco, rgm, .Where(0), ActID) / g
                    End If
                    eco.cCalcResults(c).sValue = (num.ToString(.Format))

                Case eCalcType.deflate
                    '=Where(0).Value X (1+DeflationRate)^Where(1).Value
                    num = GetValueDbl(eco, rgm, .Where(0), ActID) * (1 + sett.DeflationRate) ^ GetValueDbl(eco, rgm, .Where(1), ActID)
                    If [Double].IsInfinity(num) Then num = 0
                    eco.cCalcResults(c).sValue = (num.ToString(.Format))

                Case eCalcType.round
                    'NOTE!!!! the ROUND($45.6789,4) is found in the FORMAT attribute and not funciton call
                    num = GetValueDbl(eco, rgm, .Where(0), ActID)
                    ' Rounding happens only through Format, so 45.6789 with "0.00" gives "45.68".
                    eco.cCalcResults(c).sValue = (num.ToString(.Format))

                Case eCalcType.power
                    ' For example, 2 ^ 10 gives 1024; overflow to infinity is stored as 0.
                    num = GetValueDbl(eco, rgm, .Where(0), ActID) ^ GetValueDbl(eco, rgm, .Where(1), ActID)
                    If [Double].IsInfinity(num) Then num = 0
                    eco.cCalcResults(c).sValue = num.ToString(.Format)

                Case eCalcType.root
                    num = Math.Sqrt(GetValueDbl(eco, rgm, .Where(0), ActID))
                    eco.cCalcResults(c).sValue = (num.ToString(.Format))

                Case eCalcType.log
                    num = Math.Log10(GetValueDbl(eco, rgm, .Where(0), ActID))
                    eco.cCalcResults(c).sValue = (num.ToString(.Format))
                Case eCalcType.ln
                    num = Math.Log(GetValueDbl(eco, rgm, .Where(0), ActID))
                    eco.cCalcResults(c).sValue = (num.ToString(.Format))
                Case eCalcType.If_Equal, eCalcType.If_NotEqual, eCalcType.If_GTEQ, eCalcType.If_LTEQ, eCalcType.If_GT, eCalcType.If_LT
                    Dim op1 As String = GetValue(eco, rgm, .Where(0), ActID)
                    Dim op2 As String = GetValue(eco, rgm, .Where(1), ActID)
                    Dim tst As Boolean = False
                    ' When both operands are numeric they are compared as numbers, so "10" > "9"
                    ' is true here, although a text comparison would rank it lower.
                    If IsNumeric(op1) And IsNumeric(op2) Then
                        Dim dOp1 As Double = Convert.ToDouble(op1)
                        Dim dOp2 As Double = Convert.ToDouble(op2)
                        Select Case .CalcType
                            Case eCalcType.If_Equal
                                tst = dOp1 = dOp2
                            Case eCalcType.If_GT
                                tst = dOp1 > dOp2
                            Case eCalcType.If_GTEQ
                                tst = dOp1 >= dOp2
                            Case eCalcType.If_LT
                                tst = dOp1 < dOp2
                            Case eCalcType.If_LTEQ
                                tst = dOp1 <= dOp2
                            Case eCalcType.If_NotEqual
                                tst = dOp1 <> dOp2
                        End Select
                    Else
                        ' Text operands support only equal and not-equal, without regard to case
                        ' under Option Compare Text. Ordering tests on text log an error and take
                        ' the Where(3) branch.
                        Select Case .CalcType
                            Case eCalcType.If_Equal
                                tst = (op1 = op2)
                            Case eCalcType.If_NotEqual
                                tst = (op1 <> op2)
                            Case Else
                                tst = False
                                AddMsg("<,<=,>,>= only valid on numeric" & op1 & " with " & op2, eMsgTyp.err)
                        End Select
                    End If
                    If tst Then

                        ' The chosen branch is returned as raw text, without Format.
                        eco.cCalcResults(c).sValue = GetValue(eco, rgm, .Where(2), ActID)
                    Else
                        eco.cCalcResults(c).sValue = GetValue(eco, rgm, .Where(3), ActID)
                    End If

                Case eCalcType.equals_assign
                    num = GetValueDbl(eco, rgm, .Where(0), ActID)
                    eco.cCalcResults(c).sValue = (num.ToString(.Format))

                Case eCalcType.multiply
                    num = GetValueDbl(eco, rgm, .Where(0), ActID) * GetValueDbl(eco, rgm, .Where(1), ActID)
                    eco.cCalcResults(c).sValue = (num.ToString(.Format))
                Case eCalcType.subtract
                    num = GetValueDbl(eco, rgm, .Where(0), ActID) - GetValueDbl(eco, rgm, .Where(1), ActID)
                    eco.cCalcResults(c).sValue = (num.ToString(.Format))
                Case Else
            End Select

        End With
        ' dValue is always derived from the text result, so text and empty results read as 0
        ' numerically.
        eco.cCalcResults(c).dValue = StrToDbl(eco.cCalcResults(c).sValue)
        ' Changed is true only when the new text differs from the text held before this
        ' evaluation.
        eco.cCalcResults(c).Changed = (strOld <> eco.cCalcResults(c).sValue)

    End Function

    Friend Sub DrawSingleResult(ByRef eco As clsEconomics, ByRef rgm As clsRegime, ByVal r As Integer, ByVal RowPosX As Integer, ByVal RowPosY As Integer, ByVal skipDraw As Boolean, ByVal sec As clsSection, ByVal ActID As Integer)
        With sec
            Dim con As clsControl = .cControl(.cDrawResult(r).ControlID)
            Dim tf18 As New StringFormat()
            tf18.LineAlignment = StringAlignment.Center
            Dim rectF As RectangleF = New RectangleF
            rectF.X = .cDrawResult(r).Region.X / formScale
            rectF.Y = .cDrawResult(r).Region.Y / formScale
            rectF.Width = .cDrawResult(r).Region.Width / formScale + 1
            rectF.Height = .cDrawResult(r).Region.Height / formScale + 1
            rectF.Offset(RowPosX, RowPosY)
            '                   Draw Values
            Dim strVal As String = GetValue(eco, rgm, .cDrawResult(r).cValue, ActID, , .cDrawResult(r).ResultType = eResultType.desc).ToString
            ' Format is applied only to numeric text. Under Auto alignment, numbers align right
            ' and text aligns left.
            If .cDrawResult(r).Format <> "" AndAlso IsNumeric(strVal) Then
                strVal = Convert.ToDouble(strVal).ToString(.cDrawResult(r).Format)
            End If

            Select Case con.Align
                Case eAlign.Auto
                    If IsNumeric(strVal) Then
                        tf18.Alignment = StringAlignment.Far
                    Else
                        tf18.Alignment = StringAlignment.Near
                    End If
                Case eAlign.Middle
                    tf18.Alignment = StringAlignment.Center
                Case eAlign.Right
                    tf18.Alignment = StringAlignment.Far
                Case Else
                    tf18.Alignment = StringAlignment.Near
            End Select

            gComp.DrawString(strVal, cFont(con.FontID).F, BrushResult, rectF, tf18)
        End With
    End Sub
    Friend Sub DrawRegion(ByVal ScreenRect As Rectangle, ByVal Xoffset As Integer, ByVal Yoffset As Integer, ByVal b As Bitmap)
        If b Is Nothing Then Return
        Dim rectSrc As New Rectangle(ScreenRect.X, ScreenRect.Y, ScreenRect.Width, ScreenRect.Height)
        Dim rectDest As New Rectangle(Xoffset + ScreenRect.X, Yoffset + ScreenRect.Y,
                                      ScreenRect.Width, ScreenRect.Height)
        ' This copies from b at the offset position onto the panel at ScreenRect.
        gPanel.DrawImage(b, rectSrc, rectDest, GraphicsUnit.Pixel)
    End Sub

End Module
