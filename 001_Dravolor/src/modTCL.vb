' Parses a tab-separated TCL text file into a typAppInfo holding column headers, column
' definitions and column groups. The path overload looks for AppType & ".tcl" in four folders in a
' fixed order, reads the first match, and passes its lines to the line-based overload. That
' overload tracks the current section from "*" marker lines and reads each data line by the
' section it falls in. Option Compare Text makes the "=" and Select Case string tests here
' case-insensitive, so "*headers" matches "*HEADERS"; String.Replace and Contains still compare
' case-sensitively.
Option Compare Text

Module modTCL

#Region "Types"

    ''' <summary>
    ''' Contains information that defines and describes the current TCL file.
    ''' </summary>
    Public Structure typAppInfo
        Public AppType As String
        Public File As String
        Public Path As String
        ''' <summary>
        ''' The three arrays are reset to zero-length and then grown one entry per accepted data
        ''' line by LoadTCL.
        ''' </summary>
        Public ColGroup() As typColGroup
        Public ColHeader() As typColHeader
        Public Col() As typCol
    End Structure

    ''' <summary>
    ''' One *HEADERS entry: id from the first tab field (0 if not numeric), desc from the second.
    ''' </summary>
    Public Structure typColHeader
        Public id As Integer
        Public desc As String
    End Structure

    Friend Structure typLookup
        Friend Words() As String
        Friend Count() As Integer
        Friend WordsAdded As Boolean
    End Structure

    ''' <summary>
    ''' One *GROUPS entry: Range keeps the raw text, and ColID holds the column ids expanded from
    ''' it.
    ''' </summary>
    Public Structure typColGroup
        Public name As String
        Public Range As String
        Public ColID() As Integer
        ''' <summary>
        ''' True unless a third field equal to "1" is present.
        ''' </summary>
        Public Sorted As Boolean
        ''' <summary>
        ''' Set when Range is "-1"; ColID is then left empty.
        ''' </summary>
        Public useTIPSYCustomColumns As Boolean

        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure
    Public Structure typCol
        ''' <summary>ID# for column, starting at 1</summary>
        Public id As Integer
        ''' <summary>Short Name for Column — Displays at the top of each column. Must be short, Keep all widths consistent (short)</summary>
        Public name As String
        '/Metric line under header giving Metric values
        Public MetricImperial As String
        ''' <summary>Units line under Short Name providing units of measurement only, no comments. If blank space is added.</summary>
        Public units As String
        ''' <summary>
        ''' LoadTCL defaults decPlaces to 1, width to 5 and headerID to 0 when their fields are
        ''' absent or not numeric.
        ''' </summary>
        Public decPlaces As Integer
        Public desc As String
        Public width As Integer
        Public headerID As Integer

        Public Overrides Function ToString() As String
            Return name
        End Function

    End Structure



#End Region

    ''' <summary>
    ''' Clears all three arrays, then scans every line in order until "*EOF" or the end, appending
    ''' entries for the current section.
    ''' </summary>
    Friend Sub LoadTCL(ByRef ApIn As typAppInfo, ByRef lnes() As String, ByRef FirstLine As Integer)
        ' Starts as None, so data lines before the first recognised marker are ignored because no
        ' Case matches None.
        Dim FileTopic As eFileTopic = eFileTopic.None
        ' A bound of -1 gives an empty array, so GetUpperBound(0) + 1 is 0 for the first append.
        ReDim ApIn.Col(-1)
        ReDim ApIn.ColGroup(-1)
        ReDim ApIn.ColHeader(-1)
        For n As Integer = 0 To lnes.GetUpperBound(0)
            Dim lneTmp As String = lnes(n).Trim
            ' Blank lines are skipped before Substring(0, 1), which would throw on an empty
            ' string.
            If lneTmp = "" Then Continue For
            Select Case lneTmp.Substring(0, 1)
                Case "'" 'Is a comment
                Case "*" 'Is a category
                    Select Case lneTmp
                        Case "*EOF"
                            Exit For
                        Case "*HEADERS"
                            FileTopic = eFileTopic.colHeader
                        Case "*COLUMNS"
                            FileTopic = eFileTopic.colColumn
                        Case "*GROUPS"
                            FileTopic = eFileTopic.colGroup
                        ' An unknown marker switches to None, so its data lines are ignored until
                        ' the next known marker.
                        Case Else
                            FileTopic = eFileTopic.None
                    End Select
                Case Else 'Is data
                    Dim s() As String = lneTmp.Split(ControlChars.Tab)
                    Select Case FileTopic
                        Case eFileTopic.colColumn
                            ' Lines with fewer than two tab fields are skipped in every section.
                            If s.GetUpperBound(0) < 1 Then Continue For
                            ReDim Preserve ApIn.Col(ApIn.Col.GetUpperBound(0) + 1)
                            With ApIn.Col(ApIn.Col.GetUpperBound(0))
                                ' Field order is id, name, units, decPlaces, desc, width,
                                ' headerID; a non-numeric id stays 0.
                                If IsNumeric(s(0).Trim) Then .id = CInt(s(0))
                                .name = s(1).Trim
                                .units = ""
                                .width = 5
                                .decPlaces = 1
                                .headerID = 0
                                If s.GetUpperBound(0) >= 2 Then .units = s(2).Trim
                                If s.GetUpperBound(0) >= 3 Then If IsNumeric(s(3).Trim) Then .decPlaces = CInt(s(3))
                                If s.GetUpperBound(0) >= 4 Then .desc = s(4).Trim
                                If s.GetUpperBound(0) >= 5 Then If IsNumeric(s(5).Trim) Then .width = CInt(s(5))
                                If s.GetUpperBound(0) >= 6 Then If IsNumeric(s(6).Trim) Then .headerID = CInt(s(6))

                                ' Turns plain exponents into superscripts, e.g. "Vol m3" becomes
                                ' "Vol m³"; the replacement is case-sensitive, so "M3" is left as
                                ' is.
                                .name = .name.Replace("m3", "m³")
                                .name = .name.Replace("m2", "m²")
                                .name = .name.Replace("ft3", "ft³")
                                .name = .name.Replace("ft2", "ft²")
                                .units = .units.Replace("m3", "m³")
                                .units = .units.Replace("m2", "m²")
                                .units = .units.Replace("ft3", "ft³")
                                .units = .units.Replace("ft2", "ft²")

                            End With
                        Case eFileTopic.colHeader
                            If s.GetUpperBound(0) < 1 Then Continue For
                            ReDim Preserve ApIn.ColHeader(ApIn.ColHeader.GetUpperBound(0) + 1)
                            With ApIn.ColHeader(ApIn.ColHeader.GetUpperBound(0))
                                If IsNumeric(s(0).Trim) Then .id = Convert.ToInt32(s(0))
                                .desc = s(1).Trim
                            End With
                        Case eFileTopic.colGroup
                            If s.GetUpperBound(0) < 1 Then Continue For
                            ReDim Preserve ApIn.ColGroup(ApIn.ColGroup.GetUpperBound(0) + 1)
                            With ApIn.ColGroup(ApIn.ColGroup.GetUpperBound(0))

                                .name = s(0).Trim
                                .Range = s(1).Trim
                                .Sorted = True
                                ' Field order is name, range, and an optional flag where "1" marks
                                ' the group unsorted.
                                If s.GetUpperBound(0) > 1 AndAlso s(2).Trim = "1" Then
                                    .Sorted = False
                                End If
                                .useTIPSYCustomColumns = False
                                ReDim .ColID(-1)
                                If .Range = "-1" Then
                                    .useTIPSYCustomColumns = True
                                Else
                                    ' Range is a comma list of single ids or "a-b" spans, e.g.
                                    ' "1-3,7" yields ColID {1, 2, 3, 7}.
                                    Dim RangeSplit() As String = .Range.Split(CChar(","))
                                    For i As Integer = 0 To RangeSplit.GetUpperBound(0)
                                        If RangeSplit(i).Contains("-") Then
                                            Dim SubSplit() As String = RangeSplit(i).Split(CChar("-"))
                                            ' Only items with exactly one hyphen expand; a
                                            ' non-numeric end becomes 0, and a reversed span such
                                            ' as "5-2" adds nothing.
                                            If SubSplit.GetUpperBound(0) = 1 Then
                                                Dim I1to2(1) As Integer
                                                If IsNumeric(SubSplit(0)) Then I1to2(0) = Convert.ToInt32(SubSplit(0))
                                                If IsNumeric(SubSplit(1)) Then I1to2(1) = Convert.ToInt32(SubSplit(1))

                                                If I1to2(1) >= I1to2(0) Then
                                                    ' NextI is the current count, so the array grows by
                                                    ' the span length plus one, e.g. "4-6" adds three
                                                    ' slots filled with 4, 5 and 6.
                                                    Dim NextI As Integer = .ColID.GetUpperBound(0) + 1
                                                    ReDim Preserve .ColID(NextI + I1to2(1) - I1to2(0))
                                                    For r As Integer = 0 To I1to2(1) - I1to2(0)
                                                        .ColID(NextI + r) = I1to2(0) + r
                                                    Next r
                                                End If
                                            End If
                                        Else
                                            ' A slot is added even when the item is not numeric,
                                            ' leaving 0 there, so "7,abc" yields {7, 0}.
                                            ReDim Preserve .ColID(.ColID.GetUpperBound(0) + 1)
                                            If IsNumeric(RangeSplit(i)) Then .ColID(.ColID.GetUpperBound(0)) = Convert.ToInt32(RangeSplit(i))

                                        End If

                                    Next i

                                End If

                            End With
                    End Select


            End Select
        Next n

    End Sub

    ''' <summary>
    ''' The folders are tried in the order path, pathTemp, pathUser, pathProg, and the first one
    ''' holding the file wins. Names are joined by plain concatenation, so each folder must already
    ''' end with a separator.
    ''' </summary>
    Friend Sub LoadTCL(ByVal path As String, ByVal AppType As String, ByRef ApIn As typAppInfo)


        Dim strPath As String = ""
        Dim strFile As String = AppType & ".tcl"
        If strPath = "" AndAlso System.IO.File.Exists(path & strFile) Then strPath = path
        If strPath = "" AndAlso System.IO.File.Exists(pathTemp & strFile) Then strPath = pathTemp
        If strPath = "" AndAlso System.IO.File.Exists(pathUser & strFile) Then strPath = pathUser
        If strPath = "" AndAlso System.IO.File.Exists(pathProg & strFile) Then strPath = pathProg
        ' If no folder has the file, ApIn is left unchanged.
        If strPath <> "" Then
            ApIn.AppType = AppType
            ApIn.File = strFile
            ApIn.Path = strPath

            Dim lnes() As String = System.IO.File.ReadAllLines(ApIn.Path & ApIn.File)
            ' The whole file is read into memory and handed to the line-based overload, which
            ' clears and refills the arrays.
            LoadTCL(ApIn, lnes, 0)

        End If

    End Sub

End Module
