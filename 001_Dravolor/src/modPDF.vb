' Turns the laid-out report rows held in repRows, repTabs, repCell and cFont into a PDF file of
' positioned, bordered and optionally shaded text cells. ReportToPDF walks the rows, breaks pages
' when the next row would not fit, and fills one clsText per non-empty cell into the current
' clsPage of a clsPDF. clsPDF.CreatePDF then numbers every object, builds each object's text in
' number order, and appends the cross-reference table and trailer to a StringBuilder. ReportToPDF
' writes the result as code page 1252, so string lengths equal byte counts for the offsets.
Option Compare Text

Module modPDF

    ''' <summary>
    ''' Word-wraps each input line so its measured width times sclfact stays within wd, and returns
    ''' all wrapped lines in order. Each input line starts a new output line. A space is inserted
    ''' after every hyphen so a break can fall there, and the pieces are rejoined without that
    ''' space. For example, "well-known text" splits into "well-", "known" and "text", and comes
    ''' back as "well-known text" when it fits. A single word wider than wd still stays whole on its
    ''' own line.
    ''' </summary>
    Private Function SplitWidth(lns() As String, ByRef fnt As Font, ByRef g As Graphics, wd As Double, sclfact As Double) As String()
        Dim ret(-1) As String
        Dim szw As RectangleF
        For Each l In lns
            Dim wds() As String = l.Replace("-", "- ").Split(" "c)
            ReDim Preserve ret(ret.GetUpperBound(0) + 1)
            ret(ret.GetUpperBound(0)) = wds(0)
            For w = 1 To wds.GetUpperBound(0)
                If wds(w - 1).EndsWith("-") Then
                    szw = MeasureText(ret(ret.GetUpperBound(0)) & wds(w), fnt, g)
                Else
                    szw = MeasureText(ret(ret.GetUpperBound(0)) & " " & wds(w), fnt, g)
                End If
                If szw.Width * sclfact > wd Then
                    ReDim Preserve ret(ret.GetUpperBound(0) + 1)
                    ret(ret.GetUpperBound(0)) = wds(w)
                Else
                    If wds(w - 1).EndsWith("-") Then
                        ret(ret.GetUpperBound(0)) &= wds(w)
                    Else
                        ret(ret.GetUpperBound(0)) &= " " & wds(w)
                    End If
                End If
            Next
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Returns 0 when the file is written and -1 when saving fails. Layout values are in
    ''' thousandths of an inch, and clsText multiplies them by 0.072 to get points: 8500 becomes 612
    ''' and 11000 becomes 792.
    ''' </summary>
    Friend Function ReportToPDF(Filename As String, Landscape As Boolean) As Integer

        'letter
        'width = 8.5 inches or 612 pt
        'height = 11 inches or 792 pt
        'PDF units are 1/72 of inches
        'pt = 8.5 in * 72/in = 612 pt
        'pt = 11 in * 72/in = 792 pt

        Dim PHT As Integer = 11000
        Dim PWD As Integer = 8500
        Dim MgnLeft As Integer = 750
        Dim MgnRight As Integer = 750
        Dim MgnTop As Integer = 750
        Dim MgnBottom As Integer = 500
        Dim ftrHt As Integer = 250
        If Landscape Then
            PWD = 11000
            PHT = 8500
            MgnLeft = 500
            MgnRight = 500
        End If
        ' The usable height also leaves room for the footer band. In portrait it is 11000 - 750 -
        ' 500 - 250 = 9500.
        Dim MgnWidth As Integer = PWD - MgnLeft - MgnRight
        Dim MgnHeight As Integer = PHT - MgnTop - MgnBottom - ftrHt

        ' The report width is the right edge of the last column of the widest tab set.
        Dim ReportWidth As Integer
        For lp = 0 To repTabs.GetUpperBound(0)
            If repTabs(lp).Left(repTabs(lp).Left.GetUpperBound(0)) + repTabs(lp).Width(repTabs(lp).Left.GetUpperBound(0)) > ReportWidth Then
                ReportWidth = repTabs(lp).Left(repTabs(lp).Left.GetUpperBound(0)) + repTabs(lp).Width(repTabs(lp).Left.GetUpperBound(0))
            End If
        Next

        ' The report is shrunk only when it is wider than the margins, never enlarged. For
        ' example, a 9000 wide report on a portrait page with 7000 usable gives a factor of about
        ' 0.778, which scales both x positions and font sizes.
        Dim sclfact As Double = 1
        If ReportWidth > MgnWidth Then
            sclfact = MgnWidth / ReportWidth
        End If

        ' curX is the vertical offset of the current row below the page top, despite its name.
        Dim curX As Integer = MgnTop
        Dim LastAbsTop As Integer = 0
        ' LastID is the last used index in the page's cText array and lastObj is its allocated
        ' upper bound. The array grows in steps of 1000 and is trimmed back to LastID when the
        ' page is finished.
        Dim LastID As Integer = -1
        Dim lastObj As Integer = -1

        'now create PDF
        Dim pdf As New clsPDF(Filename, Landscape)
        pdf.CreateFont("Arial")
        pdf.CreateFont("Arial,Bold")

        pdf.CreatePage()
        ' A Nothing row ends the report, so any later rows are ignored.
        For lpRow = 0 To repRows.GetUpperBound(0)
            If repRows(lpRow) Is Nothing Then
                Exit For
            End If

            ' Row tops are absolute, so they are measured from the top of the first row on the
            ' current page. A row that would pass the usable height starts a new page.
            If repRows(lpRow).Top - LastAbsTop + repRows(lpRow).Height > MgnHeight Then
                'too large for page, need new page

                If lastObj <> LastID Then
                    ReDim Preserve pdf.cPage(pdf.cPage.GetUpperBound(0)).cText(LastID)
                End If

                pdf.CreatePage()

                'reset values
                curX = MgnTop
                LastAbsTop = repRows(lpRow).Top
                LastID = -1
                lastObj = -1
            End If

            ' Only cells that have both text and a matching column in the row's tab set are
            ' emitted.
            For lpCell = 0 To Math.Min(repRows(lpRow).Text.GetUpperBound(0), repTabs(repRows(lpRow).TabsID).Width.GetUpperBound(0))
                If Not repRows(lpRow).Text(lpCell) Is Nothing Then
                    'this one actually has text
                    Dim objID1 As Integer = repRows(lpRow).RepCellID(lpCell)
                    Dim rCell As clsRepCell = repCell(objID1)
                    LastID += 1
                    If LastID > lastObj Then
                        lastObj += 1000
                        ReDim Preserve pdf.cPage(pdf.cPage.GetUpperBound(0)).cText(lastObj)
                    End If
                    ' PDF y grows upward, so the cell's top is PHT - curX. For example, the first
                    ' portrait row sits at 11000 - 750 = 10250, which is 738 pt.
                    pdf.cPage(pdf.cPage.GetUpperBound(0)).cText(LastID) =
                        New clsPDF.clsText(repRows(lpRow).Text(lpCell),
                                           MgnLeft + repTabs(repRows(lpRow).TabsID).Left(lpCell) * sclfact,
                                           PHT - curX,
                                           repTabs(repRows(lpRow).TabsID).Width(lpCell) * sclfact,
                                           repRows(lpRow).Height,
                                           rCell.BorderPenID,
                                           cFont(rCell.FontID).F.Size * sclfact,
                                           rCell.HAlign,
                                           cFont(rCell.FontID).F.Bold,
                                           rCell.FillBrushID <> -1)
                    rCell = Nothing
                End If
            Next

            ' Each row's height advances the cursor, including rows with no text cells.
            curX += repRows(lpRow).Height
        Next

        If lastObj <> LastID Then
            ReDim Preserve pdf.cPage(pdf.cPage.GetUpperBound(0)).cText(LastID)
        End If

        Dim sb As New System.Text.StringBuilder
        pdf.CreatePDF(sb)

        ' Any exception during the delete or the write is reported as a warning instead of being
        ' thrown. Code page 1252 matches the WinAnsiEncoding declared for the fonts.
        Try
            If IO.File.Exists(Filename) Then
                IO.File.Delete(Filename)
            End If
            IO.File.WriteAllText(Filename, sb.ToString, System.Text.Encoding.GetEncoding(1252))
            Return 0
        Catch ex As Exception
            AddMsg("Error saving PDF: " & ex.Message, eMsgTyp.warn)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Collects pages and fonts in memory and serialises them as uncompressed PDF 1.5 text. Object
    ''' numbers are only assigned inside CreatePDF, so CreateFont and CreatePage calls must come
    ''' before it.
    ''' </summary>
    Public Class clsPDF

        ''' <summary>
        ''' Converts thousandths of an inch to points (72 per inch / 1000).
        ''' </summary>
        Private Const PDFscl As Double = 0.072

        Friend cPage(-1) As clsPage
        Private oHeader As Integer
        Private oCatalog As Integer
        Private oPages As Integer
        Private sFileName As String
        Private cFontName(-1) As clsFontName
        Private cObjects(-1) As clsObject
        Private curID As Integer = -1
        Private bLandscape As Boolean
        Friend Sub New(FileName As String, Landscape As Boolean)
            sFileName = FileName
            bLandscape = Landscape
        End Sub

        ''' <summary>
        ''' Fonts get resource names /F1, /F2 and so on in the order they are created. clsText uses
        ''' 1 for regular and 2 for bold, so ReportToPDF must create the regular font first.
        ''' </summary>
        Friend Sub CreateFont(sFontName As String)
            ReDim Preserve cFontName(cFontName.GetUpperBound(0) + 1)
            cFontName(cFontName.GetUpperBound(0)) = New clsFontName
            cFontName(cFontName.GetUpperBound(0)).FontName = sFontName
        End Sub

        ''' <summary>
        ''' Each new page starts with an empty cText array. ReportToPDF always fills the last page
        ''' in the array.
        ''' </summary>
        Friend Sub CreatePage()
            ReDim Preserve cPage(cPage.GetUpperBound(0) + 1)
            cPage(cPage.GetUpperBound(0)) = New clsPage
            ReDim cPage(cPage.GetUpperBound(0)).cText(-1)
        End Sub

        ''' <summary>
        ''' Numbering everything first lets objects refer to each other, for example the catalog to
        ''' pages and a page to its fonts and contents. Objects must then be built in exactly the
        ''' numbering order, because addObject computes each offset from the object numbered just
        ''' before it. The header takes number 0, which leaves the catalog at 1 as the trailer's
        ''' /Root expects and matches xref entry 0 being the free entry.
        ''' </summary>
        Friend Sub CreatePDF(ByRef sb As System.Text.StringBuilder)

            'make all ID 
            curID = -1
            oHeader = nxtID()
            oCatalog = nxtID()
            oPages = nxtID()
            For lp = 0 To cFontName.GetUpperBound(0)
                cFontName(lp).oFont = nxtID()
            Next
            For lpPage = 0 To cPage.GetUpperBound(0)
                cPage(lpPage).oPage = nxtID()
                cPage(lpPage).oContents = nxtID()
            Next

            'dim memory for objects
            ReDim cObjects(curID)

            'now make objects
            addHeader()
            addCatalog()
            addPages()
            For lp = 0 To cFontName.GetUpperBound(0)
                addFont(lp)
            Next
            For lpPage = 0 To cPage.GetUpperBound(0)
                addPage(lpPage)
                addContents(lpPage)
            Next
            For lp = 0 To curID
                sb.Append(cObjects(lp).sCode)
            Next
            addXREF(sb)

            sb.Append("%%EOF")
        End Sub

        Private Function nxtID() As Integer
            curID += 1
            Return curID
        End Function

        ''' <summary>
        ''' The header is stored as object 0 at offset 0 so the first real object's offset follows
        ''' directly after it.
        ''' </summary>
        Private Sub addHeader()
            cObjects(oHeader) = New clsObject
            With cObjects(oHeader)
                .sCode = "%PDF-1.5" & vbCrLf
                .iSize = .sCode.Length
                .iPos = 0
                .eType = eTyp.header
            End With

        End Sub

        Private Sub addCatalog()
            Dim code As String = ""
            code &= "  /Type /Catalog" & vbCrLf
            code &= "  /Pages " & oPages.ToString("0") & "  0 R" & vbCrLf

            addObject(oCatalog, code, eTyp.catalog)
        End Sub

        Private Sub addPages()
            Dim code As String = ""
            code &= "  /Type /Pages" & vbCrLf
            If bLandscape Then
                code &= "  /MediaBox [ 0 0 792 612 ]" & vbCrLf
            Else
                code &= "  /MediaBox [ 0 0 612 792 ]" & vbCrLf
            End If
            ' The count and the kids list are both taken from cPage, so they always agree.
            code &= "  /Count " & (cPage.GetUpperBound(0) + 1).ToString("0") & vbCrLf
            code &= "  /Kids ["
            For lp = 0 To cPage.GetUpperBound(0)
                code &= "    " & cPage(lp).oPage.ToString("0") & " 0 R" & vbCrLf
            Next
            code &= "  ]"

            addObject(oPages, code, eTyp.pages)
        End Sub

        Private Sub addFont(f As Integer)
            Dim code As String = ""
            code &= "  /Type /Font" & vbCrLf
            code &= "  /Subtype /Type1" & vbCrLf
            code &= "  /BaseFont /" & cFontName(f).FontName & vbCrLf
            code &= "  /Encoding /WinAnsiEncoding" & vbCrLf

            addObject(cFontName(f).oFont, code, eTyp.font)
        End Sub

        Private Sub addPage(p As Integer)
            Dim code As String = ""
            code &= "  /Type /Page" & vbCrLf
            code &= "  /Parent " & oPages.ToString("0") & " 0 R" & vbCrLf
            code &= "  /Resources <<" & vbCrLf
            code &= "    /Font <<" & vbCrLf
            For lpFont = 0 To cFontName.GetUpperBound(0)
                code &= "      /F" & (lpFont + 1).ToString("0") & " " & cFontName(lpFont).oFont.ToString("0") & " 0 R" & vbCrLf
            Next
            code &= "    >>" & vbCrLf
            code &= "  >>" & vbCrLf
            code &= "  /Contents " & cPage(p).oContents.ToString("0") & " 0 R" & vbCrLf

            addObject(cPage(p).oPage, code, eTyp.page)
        End Sub

        ''' <summary>
        ''' Wraps the dictionary text in "n 0 obj &lt;&lt; &gt;&gt;" plus an optional stream and
        ''' records where it starts. Its start is the previous object's offset plus that object's
        ''' size, so object curID - 1 must already be built. The parameter curID hides the class
        ''' field of the same name.
        ''' </summary>
        Private Function addObject(curID As Integer, code As String, typ As eTyp, Optional stream As String = "") As Integer
            cObjects(curID) = New clsObject
            With cObjects(curID)
                .sCode = curID.ToString & " 0 obj" & vbCrLf
                .sCode &= "<<" & vbCrLf
                .sCode &= code
                .sCode &= ">>" & vbCrLf
                If stream <> "" Then
                    .sCode &= "stream" & vbCrLf
                    .sCode &= stream
                    .sCode &= "endstream" & vbCrLf
                End If
                .sCode &= "endobj" & vbCrLf
                .iSize = .sCode.Length
                .iPos = cObjects(curID - 1).iPos + cObjects(curID - 1).iSize
                .eType = typ
            End With
            Return curID
        End Function

        ''' <summary>
        ''' Writes one in-use entry per object from 1 to curID, each with a 10-digit byte offset.
        ''' startxref is the end of the last object, which is exactly where "xref" begins because
        ''' objects are appended in number order just before this.
        ''' </summary>
        Private Sub addXREF(sb As System.Text.StringBuilder)
            sb.AppendLine("xref")
            sb.AppendLine("0 " & (1 + curID).ToString("0"))
            sb.AppendLine("0000000000 65535 f")
            For lp = 1 To curID
                sb.AppendLine(cObjects(lp).iPos.ToString("0000000000") & " 00000 n")
            Next
            sb.AppendLine("trailer")
            sb.AppendLine("<<")
            sb.AppendLine("  /Size " & (1 + curID).ToString("0"))
            sb.AppendLine("  /Root 1 0 R")
            sb.AppendLine(">>")
            sb.AppendLine("startxref")
            sb.AppendLine((cObjects(curID).iPos + cObjects(curID).iSize).ToString("0"))
        End Sub

        ''' <summary>
        ''' Builds the page's drawing stream in three passes: shaded cell rectangles, then borders
        ''' of unshaded cells, then text. Rectangles are all added to one path before a single paint
        ''' operator, so each group is painted at once.
        ''' </summary>
        Private Sub addContents(p As Integer)
            Dim myPage As clsPage = cPage(p)
            Dim lastX As Double = 0
            Dim lastY As Double = 0
            Dim offsetX As Double = 2
            Dim offsetY As Double = 2
            Dim splt() As String = {vbCrLf}
            Dim strm As String = ""
            Dim lastID As Integer = -1
            Dim lastFontSize As Double = 0
            Dim avSzFact As Double = 0.725

            strm &= "0.816 0.843 0.898 RG" & vbCrLf
            strm &= "0.35 w" & vbCrLf
            strm &= "0.894 0.926 0.969 rg" & vbCrLf
            For lp = 0 To myPage.cText.GetUpperBound(0)
                With myPage.cText(lp)
                    If .bFill Then
                        strm &= .dX.ToString("0.###") & " " & .dY.ToString("0.###") & " " & .dWd.ToString("0.###") & " " & .dHt.ToString("0.###") & " re" & vbCrLf
                    End If
                End With
            Next
            ' "b" closes, fills and strokes every shaded rectangle at once. "s" below only strokes
            ' the bordered unshaded ones.
            strm &= "b" & vbCrLf
            For lp = 0 To myPage.cText.GetUpperBound(0)
                With myPage.cText(lp)
                    If Not .bFill And .iBorder > -1 Then
                        strm &= .dX.ToString("0.###") & " " & .dY.ToString("0.###") & " " & .dWd.ToString("0.###") & " " & .dHt.ToString("0.###") & " re" & vbCrLf
                    End If
                End With
            Next
            strm &= "s" & vbCrLf

            Dim reportfont As Font = Nothing
            Dim lastHt As Double = 10
            strm &= "0.0 0.0 0.5 rg" & vbCrLf
            strm &= "BT" & vbCrLf
            ' Td moves relative to the previous line's start, so lastX and lastY keep the absolute
            ' position of the last line drawn.
            For lp = 0 To myPage.cText.GetUpperBound(0)
                With myPage.cText(lp)
                    If .sText <> "" Then 'only check those with text
                        ' The Tf operator and the measuring font are renewed only when the font
                        ' number or size changes. Measuring always uses regular Arial at that
                        ' size, and half the height of "My" serves as a baseline adjustment.
                        If lastID <> .iFont Or lastFontSize <> .dSize Then
                            strm &= "/F" & .iFont.ToString & " " & .dSize.ToString("0.###") & " Tf" & vbCrLf
                            lastID = .iFont
                            lastFontSize = .dSize
                            If reportfont IsNot Nothing Then reportfont.Dispose()
                            reportfont = New Font("Arial", Convert.ToSingle(.dSize))
                            Dim mySize As RectangleF = MeasureText("My", reportfont, gDefault)
                            lastHt = mySize.Height / 2
                        End If

                        Dim myLines() As String = SplitWidth(.sText.Split(splt, StringSplitOptions.RemoveEmptyEntries), reportfont, gDefault, .dWd, avSzFact)
                        Dim lns As Integer = myLines.GetUpperBound(0) + 1
                        ' dHt is negative, so this centres the block of lines vertically in the
                        ' cell. For example, with dHt -18, size 10 and one line, it gives |(-18 +
                        ' 10) / 2| = 4 plus lastHt below the cell top. Each further line moves
                        ' down by one font size.
                        offsetY = Math.Abs((.dHt + (.dSize * lns)) / 2.0#) + lastHt
                        For ln = 0 To lns - 1
                            ' Widths from MeasureText are scaled by 0.725 to approximate the PDF
                            ' font width. Right-aligned text keeps a 2 pt gap at the right edge,
                            ' centred text splits the spare width equally, and left-aligned text
                            ' starts 2 pt in.
                            If .hAlign.Alignment = StringAlignment.Far Then
                                Dim size As RectangleF = MeasureText(myLines(ln), reportfont, gDefault)
                                offsetX = .dWd - (size.Width * avSzFact) - 2.0#
                            ElseIf .hAlign.Alignment = StringAlignment.Center Then
                                Dim size As RectangleF = MeasureText(myLines(ln), reportfont, gDefault)
                                offsetX = (.dWd - (size.Width * avSzFact)) / 2.0#
                            Else
                                offsetX = 2
                            End If

                            .offsetX = .dX + offsetX - lastX
                            .offsetY = .dY - offsetY - lastY
                            strm &= .offsetX.ToString("0.###") & " " & .offsetY.ToString("0.###") & " Td" & vbCrLf
                            strm &= "(" & myLines(ln) & ") Tj" & vbCrLf
                            lastX = .dX + offsetX
                            lastY = .dY - offsetY
                            offsetY += .dSize
                        Next
                    End If
                End With
            Next
            strm &= "ET" & vbCrLf
            If reportfont IsNot Nothing Then reportfont.Dispose()

            Dim code As String = ""
            ' The length is a character count, which equals the byte count only because the file
            ' is written as a single-byte code page.
            code &= "  /Length " & strm.Length.ToString("0") & vbCrLf

            addObject(myPage.oContents, code, eTyp.page, strm)
        End Sub

        ''' <summary>
        ''' iPos and iSize are the object's byte offset and length in the final file, used for the
        ''' xref table.
        ''' </summary>
        Public Class clsObject
            Friend iPos As Integer
            Friend iSize As Integer
            Friend sCode As String
            Friend eType As eTyp
        End Class

        Public Class clsText
            Friend sText As String
            Friend dX As Double
            Friend dY As Double
            Friend dWd As Double
            Friend dHt As Double
            Friend bFill As Boolean
            Friend iBorder As Integer = 0
            Friend dSize As Double
            Friend offsetX As Double
            Friend offsetY As Double
            Friend hAlign As StringFormat
            Friend iFont As Integer = 1
            ''' <summary>
            ''' Converts layout units to points. The height is negated so that dX, dY, dWd and dHt
            ''' describe a rectangle that extends downward from the cell's top-left corner.
            ''' </summary>
            Friend Sub New(text As String, x As Double, y As Double, wd As Double, ht As Double, border As Integer, FontSize As Double, Align As StringFormat, Optional fontbold As Boolean = False, Optional Fill As Boolean = False)
                ' Backslashes are escaped first so the backslashes added for "³" and the
                ' parentheses are not doubled. "\263" is the octal WinAnsi code for superscript
                ' three, and bare parentheses would end the PDF literal string early.
                sText = text.Replace("\", "\\")
                sText = sText.Replace("³", "\263")
                sText = sText.Replace("(", "\(")
                sText = sText.Replace(")", "\)")
                dX = x * PDFscl
                dY = y * PDFscl
                dWd = wd * PDFscl
                dHt = -ht * PDFscl
                bFill = Fill
                dSize = FontSize
                If fontbold Then
                    iFont = 2
                Else
                    iFont = 1
                End If
                iBorder = border
                hAlign = Align
            End Sub
        End Class

        Public Class clsFontName
            Friend FontName As String
            Friend oFont As Integer
        End Class

        ''' <summary>
        ''' oPage and oContents stay unset until CreatePDF assigns them, and addPage and addContents
        ''' read them afterwards.
        ''' </summary>
        Public Class clsPage
            Friend cText(-1) As clsText
            Friend oPage As Integer
            Friend oContents As Integer
        End Class

        Public Enum eTyp
            header = 0
            catalog = 1
            pages = 2
            font = 3
            page = 4
            contents = 5
        End Enum

    End Class

End Module
