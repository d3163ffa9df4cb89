' Keeps a report's text pieces and their screen rectangles so a user can drag-select part of a
' report and copy its text. AddHighlight stores each piece with its coordinates divided by
' formScale, growing the array in steps of 100. The Select methods compare each stored rectangle
' with FirstPoint and SecondPoint and mark entries with pending states, returning whether anything
' changed. AllText and SelectedToText join the pieces using the separator that belongs to each
' entry's delimiter kind. Call ClearHighlight before the first AddHighlight so numbering starts at
' 0, and call redimHighlight afterward to trim unused capacity.
Option Compare Text

Module modHighlight
    Public Enum eDelimiter
        none
        space
        tab
        ContText
        EndText
        NL
        NL2
        Column
        Row
    End Enum
    ''' <summary>
    ''' Indexed by eDelimiter, so this array must keep the same order and the same count (nine) as
    ''' the enum: ContText and EndText add a space, Column adds a tab, and Row adds a newline.
    ''' </summary>
    Private sDelimiter() As String = {"", " ", vbTab, " ", " ", vbNewLine, vbNewLine & vbNewLine, vbTab, vbNewLine}


    ''' <summary>
    ''' toselected and backtonone are pending states set by the Select methods; only entries already
    ''' marked selected take part in SelectedToText.
    ''' </summary>
    Public Enum eSel
        none
        selected
        backtonone
        toselected
    End Enum
    Public Class clsHighlight
        Friend FirstPoint As Point
        Friend SecondPoint As Point
        Friend bSel As Bitmap = Nothing
        Friend gSel As Graphics = Nothing
        Public Structure typHighlight
            Dim text As String

            Dim x As Integer
            Dim y As Integer
            Dim bottom As Integer
            Dim right As Integer
            Dim Selected As eSel
            Dim Delimiter As eDelimiter
        End Structure
        ''' <summary>
        ''' Starts as an empty array; repHighlightCount holds the index of the last entry used, not
        ''' the number of entries.
        ''' </summary>
        Friend repHighlight(-1) As typHighlight
        Friend repHighlightCount As Integer

        ''' <summary>
        ''' Setting the count to -1 makes the next CountIncrement return index 0.
        ''' </summary>
        Friend Sub ClearHighlight()
            '*** Clears the report highlight count 
            ReDim repHighlight(-1)
            repHighlightCount = -1
        End Sub
        ''' <summary>
        ''' Shrinks the array to exactly repHighlightCount + 1 slots, so loops that run to the upper
        ''' bound see only the entries that were added.
        ''' </summary>
        Friend Sub redimHighlight()
            ReDim Preserve repHighlight(repHighlightCount)
        End Sub
        Friend Sub AddHighlight(rect As RectangleF, txt As String, delimiter As eDelimiter)
            AddHighlight(rect.X, rect.Y, rect.Width, rect.Height, txt, delimiter)
        End Sub
        ''' <summary>
        ''' Moves to the next slot and grows the array by 100 when it runs out. Spare slots keep
        ''' default values: empty text and delimiter none, so AllText adds nothing for them.
        ''' </summary>
        Friend Function CountIncrement() As Integer
            repHighlightCount += 1
            If repHighlightCount > repHighlight.GetUpperBound(0) Then
                ReDim Preserve repHighlight(repHighlight.GetUpperBound(0) + 100)
            End If
            Return repHighlightCount
        End Function
        ''' <summary>
        ''' Stores a piece in scaled-down integer coordinates. For example, x = 150, width = 60 and
        ''' formScale = 1.5 give x = 100 and right = 140. The Single results are rounded when they
        ''' are assigned to the Integer fields.
        ''' </summary>
        Friend Sub AddHighlight(x As Single, y As Single, width As Single, height As Single, txt As String, delimiter As eDelimiter)
            Dim i As Integer = CountIncrement()
            With repHighlight(i)
                .x = x / formScale
                .y = y / formScale
                .right = (x + width) / formScale
                .bottom = (y + height) / formScale
                .text = txt
                .Delimiter = delimiter
                .Selected = eSel.none
            End With
        End Sub
        Friend Function AllText() As String
            Dim sb As New Text.StringBuilder()

            For i As Integer = 0 To repHighlight.GetUpperBound(0)
                With repHighlight(i)
                    ' Line breaks inside a piece become spaces, so only the delimiter controls
                    ' where lines break in the copied text.
                    If .text <> "" Then sb.Append(.text.Replace(vbNewLine, " ").Trim)
                    sb.Append(sDelimiter(.Delimiter))
                End With
            Next
            Return sb.ToString
        End Function
        Friend Function SelectedToText() As String
            Dim sb As New System.Text.StringBuilder

            For i As Integer = 0 To repHighlight.GetUpperBound(0)
                With repHighlight(i)
                    If .Selected = eSel.selected Then
                        If .text <> "" Then sb.Append(.text.Replace(vbNewLine, " ").Trim)
                        sb.Append(sDelimiter(.Delimiter))
                    End If
                End With
            Next
            Return sb.ToString
        End Function
        Friend Function SelectAll() As Boolean
            Dim bChange As Boolean = False
            For i As Integer = 0 To repHighlight.GetUpperBound(0)
                With repHighlight(i)
                    If .Selected = eSel.none Then
                        .Selected = eSel.toselected
                        bChange = True
                    End If
                End With
            Next
            Return bChange
        End Function
        Friend Function SelectNone() As Boolean
            Dim bChange As Boolean = False
            For i As Integer = 0 To repHighlight.GetUpperBound(0)
                With repHighlight(i)
                    If .Selected = eSel.selected Then
                        .Selected = eSel.backtonone
                        bChange = True
                    End If
                End With
            Next
            Return bChange
        End Function
        ''' <summary>
        ''' Linear mode selects every entry whose vertical span touches the band between the two
        ''' points, ignoring X, like text selection in a flowing document. The other mode selects
        ''' entries that overlap the rectangle the two points span. Entries that enter the selection
        ''' become toselected and entries that leave it become backtonone.
        ''' </summary>
        Friend Function SelectReport(Linear As Boolean) As Boolean
            'changes random so that region between first and second point are selected
            Dim First As Point = FirstPoint
            Dim Second As Point = SecondPoint
            Dim bChange As Boolean = False
            Dim blnSel As Boolean
            If Linear Then

                ' Orders the points so First is the upper one; only the Y values are used in this
                ' mode.
                If FirstPoint.Y > SecondPoint.Y Then
                    First.X = SecondPoint.X
                    First.Y = SecondPoint.Y
                    Second.X = FirstPoint.X
                    Second.Y = FirstPoint.Y
                End If

                For i As Integer = 0 To repHighlight.GetUpperBound(0)
                    With repHighlight(i)
                        ' Inclusive bounds: an entry whose bottom equals First.Y still counts
                        ' here, while the strict test in rectangle mode would exclude it.
                        blnSel = (First.Y <= .bottom And Second.Y >= .y)

                        If blnSel Then
                            If .Selected = eSel.none Then
                                .Selected = eSel.toselected
                                bChange = True
                            End If
                        Else
                            If .Selected = eSel.selected Then

                                .Selected = eSel.backtonone
                                bChange = True
                            End If
                        End If
                    End With
                Next
            Else
                ' Each axis is sorted on its own, so dragging in any direction gives the same
                ' rectangle.
                If FirstPoint.X > SecondPoint.X Then
                    Second.X = FirstPoint.X
                    First.X = SecondPoint.X
                End If
                If FirstPoint.Y > SecondPoint.Y Then
                    Second.Y = FirstPoint.Y
                    First.Y = SecondPoint.Y
                End If
                For i As Integer = 0 To repHighlight.GetUpperBound(0)
                    With repHighlight(i)
                        blnSel = False
                        ' For example, points (10,10) and (50,40) select an entry spanning x 0–20
                        ' and y 30–45, because 45 > 10, 30 < 40, 20 > 10 and 0 < 50.
                        If .bottom > First.Y And .y < Second.Y Then
                            If .right > First.X And .x < Second.X Then
                                blnSel = True
                            End If
                        End If
                        If blnSel Then
                            If .Selected = eSel.none Then
                                .Selected = eSel.toselected
                                bChange = True
                            End If
                        Else
                            If .Selected = eSel.selected Then
                                .Selected = eSel.backtonone
                                bChange = True
                            End If
                        End If
                    End With
                Next
            End If
            Return bChange
        End Function
    End Class
End Module
