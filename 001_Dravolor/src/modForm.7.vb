' Holds the data model for forms, sections, tables, calculations and drawn controls, along with a
' few ListView and file helpers. ListviewToText flattens a ListView into text by calling
' lsvGroupToText once for an ungrouped list, or once per untagged group. WriteAllText writes a
' file as UTF-8 and lets the user retry after I/O errors. ListViewComparer orders ListView rows by
' one column. The classes are mostly plain field holders: a clsForm owns arrays of clsSection and
' clsTable, and each clsSection owns arrays of controls, calculations and draw records that carry
' a ControlID. Most array fields start as empty arrays, not Nothing, so code can read their upper
' bound (-1) or grow them without a null check.
Partial Module modForm

    ''' <summary>
    ''' Builds plain text from a ListView. With no groups, the whole list goes through
    ''' lsvGroupToText with an empty group name. Otherwise each group whose Tag is Nothing adds its
    ''' header line, then its own text, then a blank-line separator. Groups that have any Tag set
    ''' are left out entirely. A list with groups that are all tagged returns an empty string.
    ''' </summary>
    Friend Function ListviewToText(ByVal lsv As ListView) As String
        Dim sText As String
        Dim sNL As String = vbNewLine
        sText = ""
        ' An empty group name stands for the ungrouped list here, so lsvGroupToText must accept ""
        ' for this path to work.
        If lsv.Groups.Count = 0 Then
            sText &= lsvGroupToText(lsv, "")
        Else
            For i As Integer = 0 To lsv.Groups.Count - 1
                If lsv.Groups(i).Tag Is Nothing Then
                    sText = sText & lsv.Groups(i).Header & sNL
                    sText = sText & lsvGroupToText(lsv, lsv.Groups(i).Name) & sNL
                End If
            Next
        End If
        Return sText
    End Function

    ''' <summary>
    ''' Writes contents as UTF-8 and loops until the write succeeds or the user cancels.
    ''' Encoding.UTF8 makes File.WriteAllText write a byte-order mark at the start of the file. Only
    ''' IOException, such as a sharing lock held by another program, is caught. Any other exception
    ''' reaches the caller. Pressing Cancel returns normally, so the caller gets no sign that the
    ''' file was not written. contents is passed ByRef but is never changed.
    ''' </summary>
    Public Sub WriteAllText(ByVal path As String, ByRef contents As String)
        Do
            Try
                IO.File.WriteAllText(path, contents, System.Text.Encoding.UTF8)
            Catch ex As IO.IOException
                If MessageBox.Show("Error saving file: " & path & vbNewLine & vbNewLine & "If the file is open in a program such as Excel, please close it now and then press retry." & vbNewLine & vbNewLine & ex.Message, "Error Saving File", MessageBoxButtons.RetryCancel, MessageBoxIcon.Asterisk) = DialogResult.Retry Then
                    ' Continue Do skips the Exit Do below and retries the same write with the same
                    ' path and text.
                    Continue Do
                End If
            End Try
            ' Reached after a successful write and also after Cancel; both end the loop.
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Names the byte-order-mark kinds as sequential values starting at none = 0.
    ''' </summary>
    Public Enum eBOM
        none
        UTF8
        UTF16_BE
        UTF16_LE
        UTF32_BE
        UTF32_LE
        UTF7
        UTF1
        UTF_EBCDIC
        SCSU
        BOCU_1
        GB18030
    End Enum
    ''' <summary>
    ''' none is -1, so func is 0 and each later member counts up from there. Code that stores these
    ''' as integers or uses them as indexes must allow for the -1.
    ''' </summary>
    Public Enum eCalcType
        none = -1
        func
        lookup
        lookup_nomsg
        [add]
        subtract
        multiply
        divide
        equals_assign
        prorate
        power
        root
        log
        ln
        round
        sumall
        sumrows
        min
        max
        If_Equal
        If_NotEqual
        If_GTEQ
        If_LTEQ
        If_GT
        If_LT
        deflate
    End Enum
    ''' <summary>
    ''' Information is forced to 5, so no member has the values 3 or 4. The members after it
    ''' continue from 6 (GridColumn) up to 11 (ActivitySpecificCalc).
    ''' </summary>
    Public Enum eValueType
        NotSet
        NotFound
        Constant
        Information = 5
        GridColumn
        GlobalCalc
        GlobalVar
        ECO
        ActivitySpecificVar
        ActivitySpecificCalc
    End Enum
    Public Enum eInputType
        text
        numeric
        list
        locked
        PlaceHolder
        Checkbox
        Coordiantes
        xxxGrid
        Attachment
        xxxType
        RowCol
        List2
        List3
        Method
    End Enum
    Public Enum eSectType
        MainForm
        AddForm
        GridRecord
        Report
        Method
    End Enum
    Public Enum eInsertType
        none
        Method
        Table
    End Enum
    Public Enum eShape
        none
        Line
        Box
    End Enum
    Public Enum eAlign
        Auto
        Left
        Right
        Middle
    End Enum
    Public Enum eResultType
        code
        desc
    End Enum
    Public Enum eLinkType
        none
        Form
        Help
        URL
        Launch
        Table
        PDF
        chmTIPSY
        Product
        chmDRAVOLOR
    End Enum

    Public Enum eMsgTyp
        info
        warn
        err
    End Enum
    ''' <summary>
    ''' Members take sequential values from none = 0, so inserting a member in the middle shifts the
    ''' number of every member after it.
    ''' </summary>
    Public Enum eObjectType
        none
        Table
        EndTable
        TableRow
        SecHeader
        SecFooter
        SecVertRepeat
        SecHorzRepeat
        SecReport
        SecMethod
        SecEnd
        Color
        Font
        Pen
        Brush
        Tab
        Style
        NL
        NL1
        Pos
        PosRel
        Indent
        Size
        CurPen
        CurFill
        Text
        Link
        Input
        Shape
        Image
        Symbol
        Wingdings
        Spc
        Insert
        ResultCode
        ResultDesc
        Rule
        Blend
        BlendCheck
        Tooltip
        DefaultValue
        Disabled
        Calc
        Func
        FuncCode
        EndFunc
        Page
        More
    End Enum
    Public Enum eRepeatType
        none
        lookup
        [size]
        list
        user
    End Enum

    ''' <summary>
    ''' A message record that shows only its text when displayed, for example as a ListBox item,
    ''' through the ToString override; the other fields are carried but not shown.
    ''' </summary>
    Public Class clsMsg
        Friend blockID As Integer
        Friend formID As Integer
        Friend msg As String
        Friend time As Date
        Friend typ As eMsgTyp
        Public Overrides Function ToString() As String
            Return msg
        End Function
    End Class
    ''' <summary>
    ''' Orders ListView rows by the text in one column, trying a numeric comparison first, then a
    ''' date comparison, then a plain string comparison. Any sort order other than Ascending,
    ''' including None, gives the reversed order.
    ''' </summary>
    Public Class ListViewComparer
        Implements IComparer
        Private m_ColumnNumber As Integer
        Private m_SortOrder As SortOrder

        Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
            m_ColumnNumber = column_number
            m_SortOrder = sort_order
        End Sub
        ''' <summary>
        ''' A row with fewer subitems than the column index counts as empty text. Both values must
        ''' pass the same test before that test is used: "10" against "9" compares as the numbers 10
        ''' and 9, so the positive result places 10 after 9. "10" against "abc" falls back to
        ''' String.Compare, which is case-sensitive and culture-aware whatever the Option Compare
        ''' setting. The And operator evaluates both checks every time, so both values are always
        ''' tested.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim Item_x As ListViewItem = CType(x, ListViewItem)
            Dim Item_y As ListViewItem = CType(y, ListViewItem)
            Dim item_txt_x As String
            Dim item_txt_y As String

            If Item_x.SubItems.Count <= m_ColumnNumber Then
                item_txt_x = ""
            Else
                item_txt_x = Item_x.SubItems(m_ColumnNumber).Text
            End If
            If Item_y.SubItems.Count <= m_ColumnNumber Then
                item_txt_y = ""
            Else
                item_txt_y = Item_y.SubItems(m_ColumnNumber).Text
            End If

            If m_SortOrder = SortOrder.Ascending Then
                If IsNumeric(item_txt_x) And IsNumeric(item_txt_y) Then
                    Return CDbl(item_txt_x).CompareTo(CDbl(item_txt_y))
                ElseIf IsDate(item_txt_x) And IsDate(item_txt_y) Then
                    Return Date.Parse(item_txt_x).CompareTo(Date.Parse(item_txt_y))
                Else
                    Return String.Compare(item_txt_x, item_txt_y)
                End If
            Else
                ' For descending order the operands are swapped instead of negating the result,
                ' which gives the reverse of the ascending case.
                If IsNumeric(item_txt_x) And IsNumeric(item_txt_y) Then
                    Return CDbl(item_txt_y).CompareTo(CDbl(item_txt_x))
                ElseIf IsDate(item_txt_x) And IsDate(item_txt_y) Then
                    Return Date.Parse(item_txt_y).CompareTo(Date.Parse(item_txt_x))
                Else
                    Return String.Compare(item_txt_y, item_txt_x)
                End If
            End If
        End Function
    End Class
    Public Class clsColor
        Friend Name As String
        Friend C As Color
    End Class
    Public Class clsBrush
        Friend Name As String
        Friend B As Brush
        Friend printB As Brush
        Friend Linear As Boolean = False
        ''' <summary>
        ''' The brush rectangle starts at 1 wide and 0 high rather than empty.
        ''' </summary>
        Friend rect As New Rectangle(0, 0, 1, 0)
    End Class
    Public Class clsPen
        Friend Name As String
        Friend P As Pen
        Friend PrintP As Pen
    End Class
    Public Class clsFont
        Friend Name As String
        Friend F As Font
        Friend Flink As Font
        Friend PrintF As Font
        Friend PrintFlink As Font
        Friend VertOffset As Integer
        Friend Ht As Integer
        Friend face As String
        Friend style As FontStyle
        Friend size As Double

    End Class
    Public Class clsNote
        Friend Text As String
        Friend Visible As Integer
    End Class
    Public Class clsImport
        Friend Filename As String
        Friend ImportedOn As Date
        Friend FileDate As Date
    End Class
    ''' <summary>
    ''' ColID and RowID start at -1 rather than 0, so a field with no grid position is not mistaken
    ''' for column 0 or row 0.
    ''' </summary>
    Public Class clsUserField
        Friend InputName As String
        Friend GlobalID As Integer
        Friend Value As String
        Friend Desc As String
        Friend CreatedOn As Date
        ''' <summary>
        ''' -1 marks no column.
        ''' </summary>
        Friend ColID As Integer = -1
        Friend RowID As Integer = -1
        Friend nxtFieldID As Integer
        Friend prvFieldID As Integer
        Friend GYLocked As Boolean
        Friend Ident As String
    End Class
    Public Class clsFileRow
        Friend GridName As String
        Friend GridInputID As Integer
        Friend GridRowPosition As System.Drawing.Point

        Friend SectionName As String
        Friend SectionID As Integer
        ''' <summary>
        ''' These arrays start empty rather than Nothing, so they can be grown with ReDim Preserve
        ''' or looped to their upper bound (-1) straight away.
        ''' </summary>
        Friend iFieldIndex() As Integer = {}
        Friend cUserField() As clsUserField = {}
        Friend cNotes() As clsNote = {}
        Friend cCalcResults() As clsCalc = {}
    End Class
    Friend Class clsCalc
        Friend dValue As Double
        Friend Changed As Boolean
        Friend sValue As String
    End Class

    Public Class clsSection

        Friend cHighlight As clsHighlight
        ''' <summary>
        ''' Starts at -1 rather than 0.
        ''' </summary>
        Friend amtControl As Integer = -1
        Friend cHotSpots() As clsHotSpots = {}
        Friend cControl() As clsControl = {}
        Friend cCalc() As clsCalculation = {}
        Friend cDrawInp() As clsDrawInput = {}
        Friend cDrawText() As clsDrawText = {}
        Friend cDrawResult() As clsDrawResult = {}
        Friend cDrawImage() As clsDrawImage = {}
        Friend cDrawInsert() As clsDrawInsert = {}
        Friend cDrawShape() As clsDrawShape = {}
        Friend cRecTypeId() As Integer = {}

        Friend SectionName As String
        Friend SectionType As eSectType

        Friend MorePosition() As Integer = {}

        'methods
        Friend MethodCalcYear As String
        Friend MethodFactor As Double
        Friend MethodUpdateYear As String

        Friend DefaultCoast As Boolean
        Friend DefaultInterior As Boolean

        ''' <summary>
        ''' -1 marks a section that has no grid link, for both this ID and GridInputID.
        ''' </summary>
        Friend GridSectID As Integer = -1
        Friend GridInputID As Integer = -1

        ' section basics
        Friend CellBackCol As Integer
        Friend PageHeight As Integer = 0 '(0 is no repeat)

        ' do not save these values
        Friend CurLeft As Integer = 0

        Friend PageBackCol As Integer
        ''' <summary>
        ''' These paper size and margin defaults apply until the section's values are set elsewhere.
        ''' </summary>
        Friend PaperSizeWidth As Integer = 8500
        Friend PaperSizeHeight As Integer = 11000
        Friend MarginTopBottom As Integer = 750
        Friend MarginLeftRight As Integer = 500
        Friend PageSizeWidth As Integer
        Friend PageSizeHeight As Integer

        Friend ScrollPosX As Integer = 0
        Friend ScrollPosY As Integer = 0

        Friend bForm As Bitmap
    End Class

    Public Class clsForm
        Friend Filename As String
        Friend FormName As String
        Friend FormVersion As Integer
        Friend FormType As eFileType
        ''' <summary>
        ''' Starts as an empty byte array rather than Nothing.
        ''' </summary>
        Friend EditedByt() As Byte = {}
        Friend cSect() As clsSection = {}
        Friend cTable() As clsTable = {}
        Friend cClass As modEval.clsClass
    End Class
    Public Class clsTable
        Friend Name As String
        Friend Version As String
        Friend Comment As String
        Friend HeaderRowHeight As Integer = 0
        Friend RowHeight As Integer = 0
        Friend Header() As String
        Friend ColName() As String
        Friend ColWidth() As Integer
        Friend ColAlign() As Integer
        Friend ColNotes() As Integer
        Friend Data(,) As String
        Friend ColLookupID() As Integer
        Friend LookupColHeader() As String
        Friend LookupData(,) As String
    End Class
    Public Class clsValue
        ''' <summary>
        ''' The passed string becomes Name. eType starts as NotSet and ColID as -1 until the value
        ''' is resolved elsewhere; Index is left at 0.
        ''' </summary>
        Public Sub New(ByVal sValue As String, Optional Format As String = "")
            Name = sValue
            ColID = -1
            eType = eValueType.NotSet
            FormatString = Format
        End Sub
        Friend Name As String
        Friend eType As eValueType
        Friend Index As Integer
        Friend FormatString As String
        Friend ColID As Integer = -1
    End Class
    Public Class clsCalculation
        Friend Name As String
        Friend CalcType As eCalcType
        Friend FuncID As Integer
        Friend Parameters() As clsValue
        Friend LookupTableID As Integer
        Friend ReturnValue As clsValue
        Friend Where() As clsValue
        Friend GridSectID As Integer
        Friend GridItemID As Integer
        Friend GridColID As Integer
        ''' <summary>
        ''' Defaults to False.
        ''' </summary>
        Friend HideMessage As Boolean = False
        Friend Format As String
    End Class
    Public Class clsDetailInput
        Friend Name As String
        Friend Width As Single
        Friend Height As Single

        Friend InputType As eInputType
        Friend FirstListItem As Integer = 0
        Friend ListItems() As clsListItem
        Friend ShowCheckboxValue As Boolean = True
        Friend RowHeight As Integer
        Friend Transposed As Boolean
        Friend NumRows As Integer
        Friend MaxRows As Integer

        Friend Format As String = ""
    End Class
    ''' <summary>
    ''' Pairs the text a list shows with a key. Key and Text are overloaded: the Sub form with an
    ''' argument sets the value and the Function form with no argument reads it.
    ''' </summary>
    Public Class clsListItem
        Private sText As String
        Private sKey As String

        Public Sub New(Text As String, Key As String)
            sText = Text
            sKey = Key
        End Sub
        Public Sub Key(Key As String)
            sKey = Key
        End Sub
        Public Sub Text(Text As String)
            sText = Text
        End Sub
        Public Function Key() As String
            Return sKey
        End Function
        Public Function Text() As String
            Return sText
        End Function
        ''' <summary>
        ''' Returns the text, so a list control that shows items through ToString displays the text
        ''' and not the key.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return sText
        End Function
    End Class
    Public Class clsDetailText
        Friend Text As String
        Friend LinkType As eLinkType
        Friend Command As String
    End Class
    Public Class clsDetailRepeat
        Friend RepeatType As eRepeatType
        Friend FixedItems() As String
    End Class
    Public Class clsDrawText
        Friend ControlID As Integer
        Friend Region As RectangleF
        Friend Text As String
        Friend EndOfParagraph As Boolean
    End Class
    Public Class clsDrawShape
        Friend ControlID As Integer
        Friend Region As RectangleF
        Friend Shape As eShape
    End Class
    Public Class clsDrawImage
        Friend ControlID As Integer
        Friend Region As RectangleF
        Friend Filename As String
        Friend Title As String
        Friend BorderPenID As Integer
        Friend Align As eAlign

        Friend Scale As Boolean = False
    End Class
    Public Class clsDrawInsert
        Friend ControlID As Integer
        Friend Region As RectangleF
        Friend InsertType As eInsertType
        Friend SectID As Integer
    End Class
    Public Class clsDrawResult
        Friend ControlID As Integer
        Friend Region As RectangleF
        Friend GridColPosition As Integer = -1
        Friend cValue As clsValue
        Friend Format As String
        Friend ResultType As eResultType
        Friend TextOnly As Boolean = False
    End Class
    Public Class clsDrawInput
        Friend ControlID As Integer
        Friend Region As RectangleF
        Friend Variable As String
        ''' <summary>
        ''' Declared with an upper bound of 3, so the array holds four slots, indexes 0 to 3.
        ''' </summary>
        Friend nextContID(3) As Integer
        Friend Disabled As Boolean = False
        Friend DefaultVal As String = ""
    End Class
    Public Class clsControl
        'basics
        Friend typ As eObjectType
        Friend FontID As Integer
        Friend FontBrushID As Integer
        Friend PenID As Integer
        Friend FillBrushID As Integer
        Friend Align As eAlign
        Friend ParentID As Integer
        'object specific details
        Friend Details As Object
    End Class

End Module
