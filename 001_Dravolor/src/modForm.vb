' Loads plain-text template files into in-memory tables, styles and function definitions, and
' holds the module-wide drawing, printing and selection state that the rest of the form code
' shares. ParseData first splits the raw bytes into tokens. It records each token as a byte range
' plus a type taken from the bracketed keyword list in sObjectType, and later passes read only
' these ranges. ProcessStyles, ProcessFunc and ProcessTables then walk the same token arrays,
' decode each range as UTF-8 and build brushes, pens, colours, fonts, functions or table rows;
' ProcessFunc and ProcessTables retype the Text tokens they consume. LoadNonForm runs this
' sequence for one file, and SetupStyles has to come after style loading because it looks up
' brushes by name.
Option Compare Text
Option Explicit On

Partial Module modForm
    ''' <summary>
    ''' Separator placed between a code and its description; BeforeSpacer and AfterSpacer split on
    ''' its first occurrence, and ProcessTables joins lookup values with it.
    ''' </summary>
    Friend Const Spacer As String = " - "

    Friend lblStat As ToolStripLabel

    Friend MainHandle As IntPtr

    Friend prnLSV As ListView
    Friend prnColScale As Double

    Friend BrushControl As Brush
    Friend BrushInput As Brush
    Friend BrushLink As Brush
    Friend BrushDisabled As Brush
    Friend BrushDefaultVal As Brush
    Friend BrushResult As Brush
    Friend BrushHeadFoot As Brush
    Friend BrushColHead As Brush

    Friend curWidth As Integer
    Friend curHeight As Integer
    Friend curSpaceX As Integer
    Friend curSpaceY As Integer
    Friend formXoffset As Integer
    Friend formYoffset As Integer

    Friend edtDrawInput As clsDrawInput
    Friend edtCellRect As Rectangle

    Friend bComp As Bitmap
    Friend gComp As Graphics

    Private Lines(-1) As String
    Private curLine As Integer = 0

    Friend ImagePath As String = ""

    Friend prnLsvIdx(-1) As Integer
    Friend prnLsvPos As Integer = -1
    Friend prnRowHt As Integer = 200
    Friend prnRowWidth As Integer = 0

    Friend HorzScrollPos As Integer = 0
    Friend VertScrollPos As Integer = 0
    Friend hdrheight As Integer = 400
    Friend TextOffset As Integer = 2
    Friend NLheight As Integer = 160

    Friend PrinterAreaTop As Integer = 0
    Friend PrinterPage As Integer = 0
    Friend PrinterPageCount As Integer = 0
    Friend PrinterRow As Integer = 0

    Friend cMessages(-1) As clsMsg

    Friend curActivityID As Integer = -1
    Friend curFormID As Integer = -1
    Friend curSectionID As Integer = -1
    Friend edtSectionID As Integer = -1
    Friend edtInputID As Integer = -1
    Friend edtGlobalID As Integer = -1
    Friend curRgmID As Integer = -1
    Friend curEcoID As Integer = -1
    Friend curDisID As Integer = -1
    Friend edtInputDetails As clsDetailInput = Nothing

    Friend cForm(-1) As clsForm
    Friend cFormVars() As clsFormVar = {}

    Friend gPanel As Graphics = Nothing
    Friend gDefault As Graphics = Nothing
    Friend bDefault As Bitmap = Nothing

    Friend curFontID As Integer = 0
    Friend curFontBrushID As Integer = 0
    Friend curFillBrushID As Integer = 0
    Friend curPenID As Integer = 0
    Friend curAlignID As eAlign = eAlign.Auto

    ''' <summary>
    ''' Arrays declared with bound -1 start empty (GetUpperBound(0) = -1), and code that grows them
    ''' appends at GetUpperBound(0) + 1; ProcessTables adds one entry here per TABLE token.
    ''' </summary>
    Friend cTable(-1) As clsTable
    Friend cFont(-1) As clsFont
    Friend cColor(-1) As clsColor
    Friend cPen(-1) As clsPen
    Friend cBrush(-1) As clsBrush

    ''' <summary>
    ''' Declared with upper bound 2, so it holds three StringFormat slots, indexes 0 to 2.
    ''' </summary>
    Friend Align(2) As System.Drawing.StringFormat

    Private sLinkType() As String = {"", "FORM", "HELP", "URL", "LAUNCH", "TABLE", "PDF", "TIPSYHELP", "PRODUCT", "DRAVOLORHELP"}
    Private sRepeatType() As String = {"", "LOOKUP", "SIZE", "LIST", "USER", "COORDINATES"}
    Private sCalcType() As String = {"FUNCTION", "LOOKUP", "LOOKUP_NOMSG", "+", "-", "*", "/", "=", "PRORATE", "POW", "SQRT", "LOG", "LN", "ROUND", "SUMALL", "SUMROWS", "MIN", "MAX", "==", "<>", ">=", "<=", ">", "<", "DEFLATE"}

    ''' <summary>
    ''' Maps the keyword at the start of a bracketed object to its type by position in sObjectType.
    ''' </summary>
    Private Function GetObjectType(ByVal code As String) As eObjectType
        Dim i As Integer
        Dim obj As String
        ' Only the text before the first comma is the keyword, so "  font, Title, Arial" yields
        ' "FONT".
        obj = code.Trim.Split(CChar(","))(0).Trim.ToUpper
        For i = 0 To sObjectType.GetUpperBound(0)
            If obj = sObjectType(i) Then
                ' The array index is cast straight to eObjectType, so the order of sObjectType
                ' must match the enum's numbering; "FONT" sits at index 12 and becomes CType(12,
                ' eObjectType).
                GetObjectType = CType(i, eObjectType)
                Exit Function
            End If
        Next
        Return eObjectType.none
    End Function

    ''' <summary>
    ''' Returns the text before the first spacer, e.g. "12 - North" gives "12"; text without the
    ''' spacer comes back whole.
    ''' </summary>
    Friend Function BeforeSpacer(ByVal txt As String) As String
        If txt.Contains(Spacer) Then
            Return txt.Substring(0, txt.IndexOf(Spacer))
        Else
            Return txt
        End If
    End Function

    ''' <summary>
    ''' Returns everything after the first spacer, e.g. "12 - North" gives "North", or an empty
    ''' string when there is no spacer, so together with BeforeSpacer it splits a joined lookup
    ''' value back into code and description.
    ''' </summary>
    Friend Function AfterSpacer(ByVal txt As String) As String
        If txt.Contains(Spacer) Then
            Return txt.Substring(txt.IndexOf(Spacer) + Spacer.Length)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Compares the first bytes against the signatures listed below, returns the matching encoding
    ''' and sets AfterBOM to the signature length so the caller can start reading past it; with no
    ''' match it returns eBOM.none and AfterBOM stays 0. It reads up to four bytes without a length
    ''' check, so callers must pass at least four, and ParseData only calls it when the array is
    ''' longer than three.
    ''' </summary>
    Friend Function CheckBOM(ByRef byt() As Byte, ByRef AfterBOM As Int32) As eBOM
        'UTF-8: EF BB BF
        'UTF-16 (BE): FE FF
        'UTF-16 (LE): FF FE
        'UTF-32 (BE): 00 00 FE FF
        'UTF-32 (LE): FF FE 00 00
        'UTF-7: 2B 2F 76 38 / 2B 2F 76 39 / 2B 2F 76 2B / 2B 2F 76 2F
        'UTF-1: F7 64 4C
        'UTF-EBCDIC: DD 73 66 73
        'SCSU: 0E FE FF
        'BOCU-1: FB EE 28 [FF]
        'GB-18030: 84 31 95 33
        AfterBOM = 0
        ' Branches are tested top to bottom and the first match wins, so a signature that shares
        ' its opening bytes with an earlier one is reached only when the earlier test fails.
        If byt(0) = &HEFS And byt(1) = &HBBS And byt(2) = &HBFS Then
            AfterBOM = 3
            Return eBOM.UTF8
        ElseIf byt(0) = &HFES And byt(1) = &HFFS Then
            AfterBOM = 2
            Return eBOM.UTF16_BE
        ElseIf byt(0) = &HFFS And byt(1) = &HFES Then
            AfterBOM = 2
            Return eBOM.UTF16_LE
        ElseIf byt(0) = &HFFS And byt(1) = &HFES And byt(2) = &H0S And byt(3) = &H0S Then
            AfterBOM = 4
            Return eBOM.UTF32_BE
        ElseIf byt(0) = &H0S And byt(1) = &H0S And byt(2) = &HFES And byt(3) = &HFFS Then
            AfterBOM = 4
            Return eBOM.UTF32_LE
        ElseIf byt(0) = &H2BS And byt(1) = &H2FS And byt(2) = &H76S And (byt(3) = &H38S Or byt(3) = &H39S Or byt(3) = &H2BS Or byt(3) = &H2FS) Then
            AfterBOM = 4
            Return eBOM.UTF7
        ElseIf byt(0) = &HF7S And byt(1) = &H64S And byt(2) = &H4CS Then
            AfterBOM = 3
            Return eBOM.UTF1
        ElseIf byt(0) = &HDDS And byt(1) = &H73S And byt(2) = &H66S And byt(3) = &H73S Then
            AfterBOM = 4
            Return eBOM.UTF_EBCDIC
        ElseIf byt(0) = &HES And byt(1) = &HFES And byt(2) = &HFFS Then
            AfterBOM = 3
            Return eBOM.SCSU
        ElseIf byt(0) = &HFBS And byt(1) = &HEES And byt(2) = &H28S Then
            AfterBOM = 3
            ' The trailing FF is optional for this signature, so the skip is three or four bytes.
            If byt(3) = &HFFS Then AfterBOM = 4
            Return eBOM.BOCU_1
        ElseIf byt(0) = &H84S And byt(1) = &H31S And byt(2) = &H95S And byt(3) = &H33S Then
            AfterBOM = 4
            Return eBOM.GB18030
        Else
            Return eBOM.none
        End If
    End Function

    Private sObjectType() As String = {"",
            "TABLE",
            "ENDTABLE",
            "table-row",
            "HEADER",
            "FOOTER",
            "VREPEAT",
            "HREPEAT",
            "REPORT",
            "METHOD",
            "END",
            "COLOR",
            "FONT",
            "PEN",
            "BRUSH",
            "TAB",
            "STYLE",
            "NL",
            "NL1",
            "POS",
            "POSR",
            "INDENT",
            "SIZE",
            "CURPEN",
            "CURFILL",
            "text",
            "LINK",
            "INPUT",
            "SHAPE",
            "IMAGE",
            "SYMBOL",
            "WINGDINGS",
            "SPC",
            "INSERT",
            "RESULT",
            "RESULTDESC",
            "RULE",
            "BLEND",
            "BLENDCHECK",
            "TOOLTIP",
            "DEFAULT",
            "DISABLED",
            "CALC",
            "FUNCTION",
            "function-code",
            "ENDFUNCTION",
            "PAGE",
            "MORE"}
    ''' <summary>
    ''' Tokenizes a template's bytes into parallel arrays: iPos1 and iPos2 hold the inclusive first
    ''' and last byte of each token, iType holds its kind, and count ends at the index of the last
    ''' slot touched. A bracketed object such as "[FONT,Title,Arial,10]" becomes one token spanning
    ''' "FONT,Title,Arial,10", typed from the word before the first comma, while other runs of text
    ''' on a line become Text tokens. Line breaks and brackets end a token, and a line starting with
    ''' an apostrophe is skipped to its end.
    ''' </summary>
    Friend Sub ParseData(ByRef byt() As Byte, ByRef iType() As eObjectType, ByRef iPos1() As Integer, ByRef iPos2() As Integer, ByRef count As Integer, filename As String)
        ' Token arrays grow in steps of 50 slots.
        Const delta As Integer = 50
        Dim size As Integer = delta
        Dim newObj As String = ""
        Dim newOpen As Boolean = False

        ' The arrays are reallocated, discarding whatever the caller passed in, and count is used
        ' as the first slot, so callers start it at 0 as LoadNonForm does.
        ReDim iPos1(size)
        ReDim iPos2(size)
        ReDim iType(size)

        iPos1(count) = -1
        iPos2(count) = -1
        iType(count) = eObjectType.none

        Dim startNewObject As Boolean = True
        Dim endNewObject As Boolean = False
        Dim inComment As Boolean = False
        Dim checkCommentOK As Boolean = True


        ' byOrder becomes the number of BOM bytes so the scan loop starts just past the signature;
        ' it stays 0 for short files.
        Dim byOrder As Int32 = 0
        If byt.Length > 3 Then
            Dim eBOM As eBOM = CheckBOM(byt, byOrder)
            ' Any result other than UTF-8, including no BOM at all, shows the caution box, but
            ' parsing still continues.
            If eBOM <> Dravolor.eBOM.UTF8 Then
                MessageBox.Show("Caution ASCII template!  We recommend saving this file with UTF-8 encoding.")
            End If
        Else
            AddMsg("Parse Data: '" & filename & "' file too short to read BOM", eMsgTyp.warn)
        End If

        ' Bytes are scanned one at a time; multi-byte UTF-8 characters stay intact because tokens
        ' are stored as byte ranges and decoded only later.
        For ii = byOrder To byt.GetUpperBound(0)
            ' Inside a comment everything up to the next CR or LF is dropped, and that line break
            ' re-enables comment detection for the following line.
            If inComment Then
                Select Case byt(ii)
                    Case 10, 13
                        inComment = False
                        checkCommentOK = True
                    Case Else
                        'Ignore comments
                End Select
            Else
                If startNewObject Then
                    ' A slot advances only when it received at least one content byte, so empty
                    ' slots between delimiters are reused; a slot with content but no keyword
                    ' becomes Text.
                    If iPos1(count) <> -1 And iPos2(count) <> -1 Then
                        If iType(count) = eObjectType.none Then
                            iType(count) = eObjectType.Text
                        End If
                        count += 1
                    End If
                    ' count can exceed size only after the increment above, so growing by delta
                    ' before writing keeps the index in range.
                    If count > size Then
                        size += delta
                        ReDim Preserve iPos1(size)
                        ReDim Preserve iPos2(size)
                        ReDim Preserve iType(size)
                    End If
                    iPos1(count) = -1
                    iPos2(count) = -1
                    iType(count) = eObjectType.none
                    newObj = ""
                    startNewObject = False
                End If

                Select Case byt(ii)
                    Case 39 '"'"":
                        ' checkCommentOK is true only at the very start of input or right after
                        ' CR/LF, so an apostrophe begins a comment only as the first byte of a
                        ' line; elsewhere it neither starts nor ends a token but stays inside one
                        ' that continues past it.
                        If Not checkCommentOK Then Exit Select
                        inComment = True
                        startNewObject = True
                    Case 91 '"[":
                        ' A doubled "[[" or "[]" is literal text: the first bracket is recorded,
                        ' and ii += 1 with Continue For skips the second byte, so no object is
                        ' opened. Continue For also skips the bookkeeping at the end of the
                        ' iteration, leaving checkCommentOK unchanged.
                        If ii < byt.GetUpperBound(0) AndAlso (byt(ii + 1) = 91 Or byt(ii + 1) = 93) Then
                            'keep going this is text, not an object
                            If iPos1(count) = -1 Then iPos1(count) = ii
                            iPos2(count) = ii
                            If newOpen Then newObj &= Chr(byt(ii))
                            ii += 1
                            Continue For
                        Else
                            ' A lone "[" closes the current token and opens an object, and its
                            ' keyword collects in newObj from the following bytes.
                            startNewObject = True
                            newOpen = True
                        End If
                    Case 93 '"]":
                        'If NOT newopen then this is a text field otherwise is end of new object  
                        startNewObject = True
                        If Not newOpen Then
                            'close of text field, so do not add anything
                        Else
                            endNewObject = True
                        End If
                    Case 44 '",":
                        ' Only the first comma inside brackets ends the keyword; newOpen is
                        ' cleared there, so later commas stay inside the token's byte range as
                        ' ordinary text.
                        If Not newOpen Then
                            'comma in sentence
                        Else
                            endNewObject = True
                        End If
                    ' CR and LF each end a token, so no token spans lines.
                    Case 13
                        startNewObject = True
                    Case 10
                        startNewObject = True
                    ' Tabs and spaces never set iPos1 or iPos2, so leading and trailing whitespace
                    ' falls outside a token while whitespace between content bytes stays inside
                    ' the range; table rows rely on this to keep their tab separators.
                    Case 9
                    Case 32 '" ":
                        'space might be in the middle of a sentence
                    Case Else
                        If iPos1(count) = -1 Then iPos1(count) = ii
                        iPos2(count) = ii
                        ' Chr converts one byte at a time, so keywords are matched as single-byte
                        ' characters only.
                        If newOpen Then newObj &= Chr(byt(ii))
                End Select
                If endNewObject Then
                    newOpen = False
                    If newObj <> "" Then
                        ' Example: "[FONT,Title]" collects "FONT" in newObj, the comma triggers
                        ' this step, and GetObjectType gives the Font type for the current slot.
                        iType(count) = GetObjectType(newObj)
                    End If
                End If
                endNewObject = False
                checkCommentOK = (byt(ii) = 10 Or byt(ii) = 13)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Pass for a class template: besides the same style tokens ProcessStyles handles, it turns
    ''' each FUNCTION token into a new entry of cClass.cFuncMPS and gathers the Text tokens up to
    ''' the next ENDFUNCTION into that entry's Code, one line each. Consumed Text tokens are retyped
    ''' FuncCode so later passes skip them.
    ''' </summary>
    Friend Sub ProcessFunc(ByRef byt() As Byte, ByRef iType() As eObjectType, ByRef iPos1() As Integer, ByRef iPos2() As Integer, ByRef count As Integer, ByRef cClass As clsClass)

        ' pos is -1 outside a function body and otherwise marks that one is open; pos2 is the
        ' index of the last function added, starting from 0 in each call, so the array holds only
        ' the functions of this token list.
        Dim pos As Integer = -1
        Dim pos2 As Integer = -1
        For i = 0 To count
            Select Case iType(i)

                Case eObjectType.Brush
                    AddBrush(System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Pen
                    AddPen(System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Color
                    AddColor(System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Font
                    AddFont(System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Func
                    'FUNCTION , FunctionName, paramName as objtype, ...
                    Dim func() As String = System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1).Split(CChar(","))
                    pos2 += 1
                    ReDim Preserve cClass.cFuncMPS(pos2)
                    cClass.cFuncMPS(pos2) = New clsFunc
                    pos = pos2
                    With cClass.cFuncMPS(pos2)
                        .Name = func(1)
                        ' Parameter arrays are sized to the part count minus two, so a function
                        ' with no parameters gets empty arrays.
                        ReDim .paramName(func.GetUpperBound(0) - 2)
                        ReDim .paramType(func.GetUpperBound(0) - 2)
                        For fp = 2 To func.GetUpperBound(0)
                            ' The separator is found with a case-sensitive search for lowercase "
                            ' as "; a parameter without it leaves Nothing in both arrays at its
                            ' index.
                            Dim pp As Int32 = func(fp).IndexOf(" as ")
                            If pp <> -1 Then
                                .paramName(fp - 2) = func(fp).Substring(0, pp).Trim
                                .paramType(fp - 2) = func(fp).Substring(pp + 4).Trim
                            End If

                        Next
                        .Code = ""
                    End With
                Case eObjectType.EndFunc
                    pos = -1
                Case eObjectType.Text
                    ' Code is appended to the most recently added function, pos2, and each line
                    ' ends with CRLF.
                    If pos <> -1 Then
                        Dim sText As String = System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1)
                        cClass.cFuncMPS(pos2).Code &= sText & vbCrLf
                        iType(i) = eObjectType.FuncCode
                    End If
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Builds clsTable entries from TABLE...ENDTABLE blocks in the token list and appends each
    ''' block to cTable. Inside a block each Text token is one table line, and its first character
    ''' selects its role: "'" comment, "#" header, "!" column widths, "@" column alignments,
    ''' anything else a data row. Every such token is retyped TableRow.
    ''' </summary>
    Friend Sub ProcessTables(ByRef byt() As Byte, ByRef iType() As eObjectType, ByRef iPos1() As Integer, ByRef iPos2() As Integer, ByRef count As Integer, ByRef cTable() As clsTable)
        'If Table not found then error is already flagged
        'if pos = -1  then column row is ignored.


        Dim pos As Integer = -1
        ' numCol is the last column index taken from the first header line of a table; width,
        ' alignment and data lines are truncated to it.
        Dim numCol As Integer = -1
        ' lTable holds the source tables for lookup columns in the same order as LookupColHeader,
        ' so ColLookupID indexes both.
        Dim lTable(-1) As clsTable
        For i = 0 To count
            Select Case iType(i)
                Case eObjectType.Table
                    'TABLE,table_name,optional version
                    Dim td() As String = System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1).Split(CChar(","))
                    'if table is already defined then ignore additional information
                    'get too many data is handled below.
                    pos = cTable.GetUpperBound(0) + 1
                    ReDim Preserve cTable(pos)
                    cTable(pos) = New clsTable
                    cTable(pos).Name = td(1)
                    ' The version field is optional and is read only when a third comma-separated
                    ' part exists.
                    If td.GetUpperBound(0) > 1 Then cTable(pos).Version = td(2)

                    ' Empty arrays here let the first "#" line be recognised by Header's upper
                    ' bound of -1.
                    ReDim cTable(pos).Header(-1)
                    ReDim cTable(pos).ColName(-1)
                    ReDim cTable(pos).Data(-1, -1)

                    cTable(pos).Comment = ""

                    cTable(pos).HeaderRowHeight = 0

                Case eObjectType.EndTable
                    pos = -1
                Case eObjectType.Text
                    If pos <> -1 Then
                        With cTable(pos)
                            iType(i) = eObjectType.TableRow
                            Dim sText As String = System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1)
                            Dim sFirst As String = sText.Substring(0, 1)
                            Select Case sFirst
                                'Table Comments
                                Case "'"
                                    .Comment &= sText.Substring(1) & vbCrLf
                                Case "#"
                                    'Add column header 
                                    Dim cxt() As String = sText.Substring(1).Split(CChar(vbTab))
                                    'If header.GetUpperbound(0) = -1 then this is first time thru
                                    If .Header.GetUpperBound(0) = -1 Then
                                        ' The first header line fixes the column count and sizes
                                        ' every per-column array; heights start at 180, and each
                                        ' extra header line adds 180 to HeaderRowHeight.
                                        .HeaderRowHeight = 180
                                        .RowHeight = 180
                                        ReDim .ColName(cxt.GetUpperBound(0))
                                        ReDim .Header(cxt.GetUpperBound(0))
                                        ReDim .ColWidth(cxt.GetUpperBound(0))
                                        ReDim .ColNotes(cxt.GetUpperBound(0))
                                        ReDim .ColAlign(cxt.GetUpperBound(0))
                                        ReDim .ColLookupID(cxt.GetUpperBound(0))
                                        ' Lookup state is reset per table, so ColLookupID values
                                        ' start again from 0.
                                        ReDim lTable(-1)

                                        ReDim .LookupColHeader(-1)
                                        ReDim .LookupData(-1, -1)
                                        numCol = cxt.GetUpperBound(0)
                                        For x = 0 To cxt.GetUpperBound(0)
                                            'Setup col NAME 
                                            'column key is UPPER CASE, Header is exactly what was typed in
                                            .ColName(x) = cxt(x).Trim.ToUpper
                                            .Header(x) = cxt(x).Trim
                                            ' Default width is 800; NOTES, DISTCODE and REGCODE
                                            ' columns get 2500 instead.
                                            .ColWidth(x) = 800
                                            .ColAlign(x) = 0
                                            .ColNotes(x) = 0

                                            Select Case .ColName(x)
                                                Case "NOTES"
                                                    .ColWidth(x) = 2500
                                                    .ColNotes(x) = 1
                                                    .ColLookupID(x) = -1
                                                ' A DISTCODE column is paired with the DISTRICTS
                                                ' table so its codes can be shown with their
                                                ' descriptions; the column's ColLookupID is the new
                                                ' entry's index in LookupColHeader and lTable.
                                                Case "DISTCODE"
                                                    .ColWidth(x) = 2500
                                                    ReDim Preserve lTable(lTable.GetUpperBound(0) + 1)
                                                    lTable(lTable.GetUpperBound(0)) = GetTable(-1, GetTableID(-1, "DISTRICTS"))

                                                    ReDim Preserve .LookupColHeader(.LookupColHeader.GetUpperBound(0) + 1)
                                                    .LookupColHeader(.LookupColHeader.GetUpperBound(0)) = "District"
                                                    .ColLookupID(x) = .LookupColHeader.GetUpperBound(0)

                                                Case "REGCODE"
                                                    .ColWidth(x) = 2500
                                                    ReDim Preserve lTable(lTable.GetUpperBound(0) + 1)
                                                    lTable(lTable.GetUpperBound(0)) = GetTable(-1, GetTableID(-1, "REGIONS"))

                                                    ReDim Preserve .LookupColHeader(.LookupColHeader.GetUpperBound(0) + 1)
                                                    .LookupColHeader(.LookupColHeader.GetUpperBound(0)) = "Region"
                                                    .ColLookupID(x) = .LookupColHeader.GetUpperBound(0)
                                                Case Else
                                                    .ColLookupID(x) = -1
                                            End Select
                                        Next
                                    Else
                                        .HeaderRowHeight += 180
                                        ' Later header lines only add text under existing headers:
                                        ' cells past the first line's column count are ignored,
                                        ' and blank cells leave the header unchanged.
                                        For x = 0 To System.Math.Min(cxt.GetUpperBound(0), .Header.GetUpperBound(0))
                                            If cxt(x).Trim <> "" Then
                                                .Header(x) &= vbCrLf & cxt(x).Trim
                                            End If
                                        Next
                                    End If
                                Case "!"
                                    Dim tt() As String = sText.Substring(1).Split(CChar(vbTab))
                                    Dim ttLast As Integer = tt.GetUpperBound(0)
                                    ' The row number in the message is the index of the last data
                                    ' row added so far, not of this line.
                                    If ttLast > numCol Then
                                        AddMsg("Row has more columns widths than header has columns in Table: " & .Name & " Row:" & .Data.GetUpperBound(1).ToString, eMsgTyp.warn)
                                        ttLast = numCol
                                    End If
                                    For x = 0 To ttLast
                                        ' Widths are overridden only for non-lookup columns and
                                        ' numeric cells, so DISTCODE and REGCODE columns keep
                                        ' 2500.
                                        If .ColLookupID(x) = -1 AndAlso IsNumeric(tt(x)) Then
                                            .ColWidth(x) = Convert.ToInt32(tt(x))
                                        End If
                                    Next
                                Case "@"
                                    Dim ta() As String = sText.Substring(1).Split(CChar(vbTab))
                                    Dim taLast As Integer = ta.GetUpperBound(0)
                                    If taLast > numCol Then
                                        AddMsg("Row has more columns alignments than header has columns in Table: " & .Name & " Row:" & .Data.GetUpperBound(1).ToString, eMsgTyp.warn)
                                        taLast = numCol
                                    End If
                                    For x = 0 To taLast
                                        'ColAlign         align 0- Left,1-Center, 2-Right
                                        Select Case ta(x)
                                            Case "L", "N"
                                                .ColAlign(x) = 0
                                            Case "C", "M"
                                                .ColAlign(x) = 1
                                            Case "R", "F"
                                                .ColAlign(x) = 2
                                            Case Else
                                                .ColAlign(x) = 0
                                        End Select
                                    Next
                                Case Else
                                    Dim tc() As String = sText.Split(CChar(vbTab))
                                    Dim tcLast As Integer = tc.GetUpperBound(0)
                                    If tcLast > numCol Then
                                        AddMsg("Row has more columns than header in Table: " & .Name & " Row:" & .Data.GetUpperBound(1).ToString, eMsgTyp.warn)
                                        tcLast = numCol
                                    End If
                                    ' Data is stored as (column, row) because ReDim Preserve can
                                    ' only change the last dimension, so rows are added by growing
                                    ' dimension 1; LookupData grows in step, one row per data row.
                                    If .Data.GetUpperBound(0) = -1 Then
                                        ReDim .Data(numCol, 0)
                                        ReDim .LookupData(.LookupColHeader.GetUpperBound(0), 0)
                                    Else
                                        ReDim Preserve .Data(numCol, .Data.GetUpperBound(1) + 1)
                                        ReDim Preserve .LookupData(.LookupColHeader.GetUpperBound(0), .LookupData.GetUpperBound(1) + 1)
                                    End If
                                    For x = 0 To .Data.GetUpperBound(0)
                                        ' Missing trailing cells are stored as empty strings, and
                                        ' "{blank}" lets a line mark a cell as deliberately empty.
                                        If x > tcLast Then
                                            .Data(x, .Data.GetUpperBound(1)) = ""
                                        Else
                                            .Data(x, .Data.GetUpperBound(1)) = tc(x).Replace("{blank}", "")
                                        End If
                                        If .ColLookupID(x) <> -1 Then
                                            ' The cell is compared case-insensitively with column
                                            ' 0 of the lookup table; on the first match LookupData
                                            ' gets the code, the spacer and column 1, e.g. "12"
                                            ' and a row ("12", "North") give "12 - North". Without
                                            ' a match the lookup entry is left unset.
                                            For yx = 0 To lTable(.ColLookupID(x)).Data.GetUpperBound(1)
                                                If String.Compare(.Data(x, .Data.GetUpperBound(1)), lTable(.ColLookupID(x)).Data(0, yx), True) = 0 Then
                                                    .LookupData(.ColLookupID(x), .LookupData.GetUpperBound(1)) = .Data(x, .Data.GetUpperBound(1)) & Spacer & lTable(.ColLookupID(x)).Data(1, yx)
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Next
                            End Select
                        End With
                    End If
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Passes each Brush, Pen, Color and Font token's decoded text, keyword included, to the
    ''' matching Add routine; other tokens are ignored.
    ''' </summary>
    Friend Sub ProcessStyles(ByRef byt() As Byte, ByRef iType() As eObjectType, ByRef iPos1() As Integer, ByRef iPos2() As Integer, ByRef count As Integer)
        For i = 0 To count
            Select Case iType(i)
                Case eObjectType.Brush
                    AddBrush(System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Pen
                    AddPen(System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Color
                    AddColor(System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Font
                    AddFont(System.Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Caches the brushes named Control, Disabled, DefaultVal, Link, Result, Input, HeadFoot and
    ''' ColHead, which must already be loaded from a template. It then registers fixed pens and
    ''' brushes using the same comma-separated text a template token would carry.
    ''' </summary>
    Friend Sub SetupStyles()
        BrushControl = cBrush(GetBrushID("Control")).B
        BrushDisabled = cBrush(GetBrushID("Disabled")).B
        BrushDefaultVal = cBrush(GetBrushID("DefaultVal")).B
        BrushLink = cBrush(GetBrushID("Link")).B
        BrushResult = cBrush(GetBrushID("Result")).B
        BrushInput = cBrush(GetBrushID("Input")).B
        BrushHeadFoot = cBrush(GetBrushID("HeadFoot")).B
        BrushColHead = cBrush(GetBrushID("ColHead")).B

        AddPen("Pen,CellBorder,CELLBORDER,1")
        AddPen("Pen,HeaderBorder,HEADERBORDER,1")
        AddBrush("BRUSH,Linear,Linear")
        AddBrush("BRUSH,Row,Row")
    End Sub
    ''' <summary>
    ''' Loads a file with no form content, only styles and tables: it parses the bytes into tokens,
    ''' then builds styles, then tables, all from the same token arrays. An empty result from
    ''' LoadFile is reported as file not found, and nothing is parsed.
    ''' </summary>
    Friend Sub LoadNonForm(ByVal filename As String, ByRef Table() As clsTable)
        Dim byt(-1) As Byte
        LoadFile(filename, byt)
        If byt.GetUpperBound(0) = -1 Then
            AddMsg("Can not load 'nonform', file not found: " & filename, eMsgTyp.err)
            Exit Sub
        End If

        Dim iType(-1) As eObjectType, iPos1(-1) As Int32, iPos2(-1) As Int32
        ' The token counter starts at 0 as ParseData requires and ends as the last slot index,
        ' which the later passes loop up to inclusively.
        Dim lc As Int32 = 0
        ParseData(byt, iType, iPos1, iPos2, lc, filename)
        ProcessStyles(byt, iType, iPos1, iPos2, lc)
        ProcessTables(byt, iType, iPos1, iPos2, lc, Table)
    End Sub
#Region "ASCII Parts"
    Friend fHelp As frmHelp = Nothing
    Friend cHelp() As clsHelp = {}
    Friend fBatch As frmBatch = Nothing
    Friend fMsg As frmMsg = Nothing

    Friend formScale As Integer = 10
    Friend FontScale As Double = 1

    Friend WingdingsFontID As Int32 = -1
#End Region
End Module
