' Holds the program's shared state and the routines that fill it: style tables, column definitions
' per AppType, loaded graphs, data sources, layouts and screen panes. Each text format read here
' is parsed line by line: a leading ' marks a comment, a leading * switches the current topic, and
' any other line is tab-separated fields read under that topic. Loading a data file resolves its
' AppType through LoadColumns, which reads the column file, appends its styles and auto-loads
' graph templates, before AddValue stores the cells. Graphs keep style and column names as text
' and resolve them to table indexes through the Lookup functions. Option Compare Text makes =, <>
' and Select Case string tests case-insensitive.
Option Compare Text
Imports System.Collections.Generic
Imports System.Threading.Thread
Imports Plotsy.modPLOTSY


Module modPLOTSY
#Region "Variables & Declarations"
    '------------------------------------------------------------------------------------------------------------------------------
    '============================================= Main Constants and Variables ===========================================
    '------------------------------------------------------------------------------------------------------------------------------
    Friend Const BADVAL As Double = -100000000
    '------------------------------------------------------------------------------------------------------------------------------
    '============================================= Main Constants and Variables ===========================================
    '------------------------------------------------------------------------------------------------------------------------------
    Friend VersionDate As DateTime = #3/1/2022#
    Friend VersionType As String = ""      ' NULL=normal    Beta=Beta, BetaTest=assigned people    Alpha=internal
    ''' <summary>
    ''' Applicaition Name
    ''' </summary>
    Friend Appname As String = "Plotsy"

    ''' <summary>
    ''' Registry Keys
    ''' </summary>
    Friend rgkPlotsy As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' Holds the recent-files list as registry values named "1" to "9". AddFileToRecent reads and
    ''' writes it, so the key must be open and writable before that is called.
    ''' </summary>
    Friend rgkRecentFiles As Microsoft.Win32.RegistryKey
    Friend PlotsyCurUserKey As String = "Software\VeldeDex\Plotsy" ' need - also for Tipsy Desktop Export
    '------------------------------------------------------------------------------------------------------------------------------
    Friend pathTemp As String = "" 'application path
    Friend pathUser As String = ""
    Friend pathProg As String = ""
    Friend pathTemplates As String = ""
    ''' <summary>
    ''' Updated by SaveImportPath each time LoadTxtFile reads a file successfully, and stored in the
    ''' registry under "ImportPath" at the same time.
    ''' </summary>
    Friend pathImport As String = ""

    '------------------------------------------------------------------------------------------------------------------------------
    '============================================= Graph Global Variables =================================================
    '------------------------------------------------------------------------------------------------------------------------------
    Friend scl As Double = 1      'present pixels per mm

    ''' <summary>
    ''' GraphTemplates.
    ''' </summary>
    Friend GraphTemplateUseCount As Integer = 1
    ''' <summary>
    ''' Styles have changed.
    ''' </summary>
    Friend StylesDirty As Boolean = False

    ''' <summary>
    ''' nl is a carriage return plus line feed. Every file this module writes uses it as the line
    ''' end, and tab is the field separator of each format.
    ''' </summary>
    Friend tab As String = vbTab
    Friend nl As String = vbNewLine
    Friend grpID As Integer = 0

    ''' <summary>
    ''' One display pane: its position and size in screen pixels, whether it is shown, and a bitmap
    ''' with a Graphics object drawing on it. SetupScreen recreates the bitmap whenever the pane
    ''' size changes.
    ''' </summary>
    Public Structure typPic
        Public Left As Integer
        Public Top As Integer
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Public bt As Bitmap
        Public gr As Graphics
    End Structure

    ''' <summary>
    ''' Four panes, indexes 0 to 3. SetupScreen always shows pc(0), shows pc(1) in Horizontal,
    ''' Vertical and Four modes, and shows pc(2) and pc(3) only in Four mode.
    ''' </summary>
    Friend pc(3) As typPic
    Friend gPageWidth As Integer = 11000
    Friend gPageHeight As Integer = 8500

    Friend curDisplayMode As eDisplayMode = eDisplayMode.Full
    ''' <summary>
    ''' Index into Graph of the graph being edited, or -1 for none. SelectThemeRow clears the
    ''' new-words flag on Graph(glbGraphID), so this must point at the graph passed to it.
    ''' </summary>
    Friend glbGraphID As Integer = -1
    ''' <summary>
    ''' Arrays declared with upper bound -1 start empty and grow one slot at a time with ReDim
    ''' Preserve. Other structures store positions in them as IDs, such as ColourID, AppTypeID and
    ''' LineTypeID, so entries must keep their order once added.
    ''' </summary>
    Friend curDataSource(-1) As clsDataSource
    Friend Graph(-1) As clsGraph
    Friend GraphType(-1) As typGraphType
    Friend AppInfo(-1) As typAppInfo
    Friend xDataSource(-1) As clsDataSource
    ''' <summary>
    ''' LookupColourID returns 0 when no name matches, so entry 0 is the fallback colour. LoadStyles
    ''' adds a default colour first, so on an empty table that default becomes entry 0. txtStyles
    ''' never writes entry 0. Fonts and LineStyle follow the same rule.
    ''' </summary>
    Friend Colours(-1) As typColor
    Friend Fonts(-1) As typFont
    Friend LineStyle(-1) As typLineStyle
    Friend Layouts(-1) As typLayout
    Friend curLayoutID As Integer = -1
    Friend SeriesTypes(-1) As typSeriesType
    ''' <summary>
    ''' Working layout shared by SetupScreen and CalcGraphLayout: paper size, pixel scale, text
    ''' scale and the computed regions for graph, title, axes and drawing area.
    ''' </summary>
    Friend CL As typCalcLayout
    ''' <summary>
    ''' Order matches the eLegend values 0 to 6. LoadLayout converts a Legend setting to eLegend by
    ''' its position in this array, so "tr" at index 3 becomes TopRight.
    ''' </summary>
    Friend sLegend() As String = {"off", "custom", "auto", "tr", "tl", "lr", "ll"}
#End Region
    '------------------------------------------------------------------------------------------------------------------------------
    '============================================= Functions ==============================================================
    '------------------------------------------------------------------------------------------------------------------------------
#Region "text and string manipulation"

    ''' <summary>
    ''' Shows the input dialog with val as its starting text. On OK, val receives the edited text.
    ''' Otherwise Cancelled is set to True; it is never set back to False, so the caller must pass
    ''' it in as False.
    ''' </summary>
    Sub gInputBox(ByVal text As String, ByVal title As String, ByRef val As String, ByRef Cancelled As Boolean)
        Dim frm As New frmInput
        frm.Text = text
        frm.txtText.Text = val
        frm.txtText.SelectAll()
        frm.lblTitle.Text = title
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            val = frm.txtText.Text
        Else
            Cancelled = True
        End If
    End Sub

    ''' <summary>
    ''' Replaces [DataSource] with the ToString of each source, joined by ", ". The loop leaves a
    ''' trailing ", " and the Remove strips those two characters: sources A and B give "A, B, " and
    ''' then "A, B". When the field is present, at least one source must be passed. Text without the
    ''' field is returned unchanged.
    ''' </summary>
    Friend Function UpdateDataSourceFields(ByVal txt As String, ByVal tmpDataSource() As clsDataSource) As String
        UpdateDataSourceFields = txt
        If txt.IndexOf("[DataSource]") <> -1 Then
            Dim str As String = ""
            For Each Dataset As clsDataSource In tmpDataSource
                str &= Dataset.ToString & ", "
            Next
            str = str.Remove(str.Length - 2, 2)
            txt = txt.Replace("[DataSource]", str)
            UpdateDataSourceFields = txt
        End If
    End Function

    ''' <summary>
    ''' Expands a series name template. [ColName] becomes the series' Y column name. [ThemeCol] and
    ''' [ThemeStr] are replaced only when the series has a theme column; otherwise they stay in the
    ''' text literally. For example, "[ThemeCol] = [ThemeStr]" with theme column Species and theme
    ''' string Oak becomes "Species = Oak".
    ''' </summary>
    Friend Function UpdateSeriesName(ByVal glbGraph As clsGraph, ByVal curSeries As clsSerThm, ByVal curDataSourceID As Integer) As String
        Dim tmpName As String = curSeries.NameWithFields

        If tmpName.IndexOf("[ColName]") <> -1 Then tmpName = tmpName.Replace("[ColName]", curSeries.YColName)

        If curSeries.ThemeColID <> -1 Then
            ' The theme column name is read from AppInfo using the graph's AppTypeID, so that ID
            ' must already be resolved, which LookupGraphIDs does.
            If tmpName.IndexOf("[ThemeCol]") <> -1 Then tmpName = tmpName.Replace("[ThemeCol]", AppInfo(glbGraph.AppTypeID).Col(curSeries.ThemeColID).name)
            If tmpName.IndexOf("[ThemeStr]") <> -1 Then tmpName = tmpName.Replace("[ThemeStr]", curSeries.ThemeString)
        End If
        Return (tmpName)
    End Function

    ''' <summary>
    ''' Expands graph title fields. Date and time fields use the current clock at each call, so the
    ''' same title can render differently later. [XAxis], [Y1Axis] and [Y2Axis] are replaced by the
    ''' full axis titles from GetAxisTitle, which expands the placeholders inside each axis title
    ''' first.
    ''' </summary>
    Friend Function UpdateGraphFields(ByVal txt As String, curGraph As clsGraph) As String

        If txt.IndexOf("[Graph]") <> -1 Then txt = txt.Replace("[Graph]", curGraph.Name)

        If txt.IndexOf("[Date]") <> -1 Then txt = txt.Replace("[Date]", Now.ToString("MMM d, yyyy"))
        If txt.IndexOf("[ShortDate]") <> -1 Then txt = txt.Replace("[ShortDate]", Now.ToShortDateString)
        If txt.IndexOf("[LongDate]") <> -1 Then txt = txt.Replace("[LongDate]", Now.ToLongDateString)
        If txt.IndexOf("[Time]") <> -1 Then txt = txt.Replace("[Time]", Now.ToShortTimeString)

        If txt.IndexOf("[XAxis]") <> -1 Then txt = txt.Replace("[XAxis]", GetAxisTitle(curGraph, 0))
        If txt.IndexOf("[Y1Axis]") <> -1 Then txt = txt.Replace("[Y1Axis]", GetAxisTitle(curGraph, 1))
        If txt.IndexOf("[Y2Axis]") <> -1 Then txt = txt.Replace("[Y2Axis]", GetAxisTitle(curGraph, 2))

        ' Handles the per-axis series and unit fields for every axis the graph has: index 0 is X
        ' and index i from 1 up is "Y" & i. With three axes it handles [XSeries], [XUnit],
        ' [Y1Series], [Y1Unit], [Y2Series] and [Y2Unit].
        For i As Integer = 0 To curGraph.Axes.GetUpperBound(0)
            Dim axStr As String = "X"
            If i > 0 Then axStr = "Y" & i.ToString
            If txt.IndexOf("[" & axStr & "Series]") <> -1 Then txt = txt.Replace("[" & axStr & "Series]", GetSeriesTitle(curGraph, i))
            If txt.IndexOf("[" & axStr & "Unit]") <> -1 Then txt = txt.Replace("[" & axStr & "Unit]", GetSeriesUnit(curGraph, i))
        Next i

        'Do until the line will contain no double spaces. - Series units computation can (and in fact did) leave empty unit block resulting in line
        'with double spaces.
        While txt.Contains("  ")
            ' Each pass halves runs of spaces, so the loop repeats until none remain. For example,
            ' "Height  vs Age" becomes "Height vs Age" after an empty [Y1Unit] was removed.
            txt = txt.Replace("  ", " ")
        End While
        Return (txt)
    End Function

    ''' <summary>
    ''' Returns the unit text of one axis in parentheses with the axis' ScaleDivisorDesc appended,
    ''' or "" when there is no unit. The X axis takes its column's units unless the graph is
    ''' RecordID or has no X column. A Y axis collects the units of every series placed on it.
    ''' </summary>
    Friend Function GetSeriesUnit(ByRef curGraph As clsGraph, ByVal AxisID As Integer) As String
        Dim Unit As String = ""
        With curGraph
            If .AppTypeID = -1 Then Return ("")
            If AxisID = 0 Then
                If curGraph.GraphType = eGraphType.RecordID Then
                    Unit = ""
                Else
                    If .XAxisColID = -1 Then
                        Unit = ""
                    Else
                        Unit = AppInfo(.AppTypeID).Col(.XAxisColID).units
                    End If
                End If
            Else
                ' "*" means no series seen yet. The first series on the axis sets the unit, and
                ' any later series with different units turns it into "?". Two series in mm give
                ' "(mm)", while mm and cm give "(?)". Under Option Compare Text, "MM" and "mm"
                ' count as the same unit.
                Unit = "*"
                For I As Integer = 0 To (.SerThm.GetUpperBound(0))
                    ' A series' YAxisID counts Y axes from zero, so Y axis i in Axes is YAxisID i
                    ' - 1. This offset is used throughout the module.
                    If .SerThm(I).YAxisID = (AxisID - 1) Then
                        If Unit = "*" Then Unit = .SerThm(I).Units
                        If Unit <> .SerThm(I).Units Then
                            Unit = "?"
                        End If
                    End If
                Next I
            End If
        End With
        ' No series on this Y axis leaves "*", which is treated as no unit, giving an empty result
        ' without parentheses.
        If Unit = "*" Then
            Unit = ""
        End If
        If Unit = "" Then
            Return ("")
        Else
            Return ("(" & Unit & curGraph.Axes(AxisID).ScaleDivisorDesc & ")")
        End If
    End Function

    ''' <summary>
    ''' Builds one axis title by expanding only that axis' own series and unit placeholders inside
    ''' its TitleText. An axis index past the end of Axes returns "". SetAxisDefaults gives Y axis 1
    ''' the text "[Y1Series] [Y1Unit]", so an axis without units collapses to the series title.
    ''' </summary>
    Friend Function GetAxisTitle(ByRef curGraph As clsGraph, ByVal AxisID As Integer) As String
        Dim AxisStr As String = "X"
        If AxisID > 0 Then AxisStr = "Y" & AxisID.ToString
        If AxisID > curGraph.Axes.GetUpperBound(0) Then Return ("")
        Dim Replace1 As String = "[" & AxisStr & "Series]"
        Dim Replace2 As String = "[" & AxisStr & "Unit]"
        Dim Txt As String = ""
        Txt = curGraph.Axes(AxisID).TitleText
        If Txt.IndexOf(Replace1) <> -1 Then Txt = Txt.Replace(Replace1, GetSeriesTitle(curGraph, AxisID))
        If Txt.IndexOf(Replace2) <> -1 Then Txt = Txt.Replace(Replace2, GetSeriesUnit(curGraph, AxisID))

        'Do until the line will contain no double spaces. - Series units computation can (and in fact did) leave empty unit block resulting in line
        'with double spaces.
        While Txt.Contains("  ")
            Txt = Txt.Replace("  ", " ")
        End While
        Return (Txt)
    End Function

    ''' <summary>
    ''' Returns the X column name, or "Row Number" when there is no X column. For a Y axis it
    ''' returns the words shared by the names of its non-Bar series, or "" when the axis has none.
    ''' The first name becomes the title. Each later name keeps the title's words in order up to the
    ''' first word that does not appear in it.
    ''' </summary>
    Friend Function GetSeriesTitle(ByRef curGraph As clsGraph, ByVal AxisID As Integer) As String
        Dim Title As String = ""

        With curGraph
            'check to makebe sure a data source is selected
            If .AppTypeID = -1 Then Return ("")

            If AxisID = 0 Then
                If .XAxisColID = -1 Then
                    Title = "Row Number"
                Else
                    Title = AppInfo(.AppTypeID).Col(.XAxisColID).name
                End If
            Else
                Title = "*"
                For I As Integer = 0 To (.SerThm.GetUpperBound(0))
                    If .SerThm(I).SeriesKind <> eSeriesKind.Bar Then
                        If .SerThm(I).YAxisID = (AxisID - 1) Then
                            ' Padding the expanded name with spaces lets the test below look for
                            ' whole words with Contains(" word "). Any position counts, so a word
                            ' matches wherever it sits in the name.
                            Dim t As String = " " & UpdateSeriesName(curGraph, .SerThm(I), 0) & " "
                            If Title = "*" Then
                                Title = t.Trim
                            Else
                                Dim w() As String = Title.Split(" ")
                                Dim WhatWe_Keep As String = ""
                                For IDW As Integer = 0 To w.GetUpperBound(0)
                                    If w(IDW) <> "" Then
                                        ' For example, the title "Tree Height North" against the
                                        ' name "Tree Height South" keeps Tree and Height and stops
                                        ' at North, giving "Tree Height". A mismatch on the first
                                        ' word gives an empty title.
                                        If Not t.Contains(" " & w(IDW) & " ") Then
                                            Exit For
                                        End If
                                        WhatWe_Keep &= w(IDW) & " "
                                    End If
                                Next IDW
                                Title = WhatWe_Keep.Trim
                            End If
                        End If
                    End If
                Next I
            End If
        End With

        If Title = "*" Then
            Title = ""
        End If

        Return (Title)
    End Function

    Friend Function RGBtoHex(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As String
        ' Hex returns uppercase digits without padding. PadLeft adds a space to single digits and
        ' the Replace turns those spaces into zeros. For example, (255, 8, 0) gives "FF", " 8", "
        ' 0" and then "FF0800". A component above 255 produces more than two digits.
        Return (Hex(r).PadLeft(2) & Hex(g).PadLeft(2) & Hex(b).PadLeft(2)).Replace(" ", "0")
    End Function

    ''' <summary>
    ''' Accepts six hex digits with or without a leading #. Any other length after trimming gives
    ''' black, and alpha is always 255. Six characters that are not hex digits make Convert.ToInt32
    ''' raise a FormatException.
    ''' </summary>
    Friend Function HexToColor(ByVal hx As String) As Color
        hx = hx.Replace("#", "").Trim
        Dim r, g, b As String
        If hx.Length = 6 Then
            r = hx.Substring(0, 2)
            g = hx.Substring(2, 2)
            b = hx.Substring(4, 2)
            Return Color.FromArgb(255, Convert.ToInt32(r, 16), Convert.ToInt32(g, 16), Convert.ToInt32(b, 16))
        Else
            Return Color.Black
        End If
    End Function


#End Region

    ''' <summary>
    ''' Linear search that returns the first AppInfo entry whose AppType matches, compared
    ''' case-insensitively under Option Compare Text, or -1.
    ''' </summary>
    Friend Function LookupAppTypeID(ByVal AppType As String) As Integer
        For i As Integer = 0 To AppInfo.GetUpperBound(0)
            If AppInfo(i).AppType = AppType Then
                Return (i)
            End If
        Next i
        Return (-1)
    End Function

    ''' <summary>
    ''' Initial row capacity LoadDataSource gives Data. When a data line overflows it, capacity
    ''' grows in steps of DefaultRowInc. DefaultRowInc, 50, is also used as the default tick size in
    ''' SetAxisDefaults and as the pixel offset of item text in the owner-drawn lists.
    ''' </summary>
    Private Const DefaultRowAmt As Integer = 350
    Private Const DefaultRowInc As Integer = 50

    Friend Function ImportData(ByVal path As String, ByVal Filename As String, ByVal InputTemplate As String) As Integer
    End Function

    ''' <summary>
    ''' Splits the full path at its last slash of either kind, so Path keeps the trailing separator.
    ''' With a monitor, an existing list entry for the same monitor object, file and folder
    ''' (compared case-insensitively) is returned. Otherwise a new unloaded data source is created
    ''' and added to the list box; it is not read here.
    ''' </summary>
    Friend Function GetDataSource(ByVal fullpath As String, ByVal lstDS As ListBox, ByVal cMonitor As clsMonitor) As clsDataSource
        Dim i As Integer = fullpath.LastIndexOfAny({"\"c, "/"c})
        Dim Filename As String = fullpath.Substring(i + 1)
        Dim Path As String = fullpath.Substring(0, i + 1)
        Dim newDataSource As clsDataSource = Nothing

        If cMonitor IsNot Nothing Then
            For Each ds As clsDataSource In lstDS.Items
                If ds.cMonitor Is cMonitor AndAlso
                    String.Compare(ds.Filename, Filename, True) = 0 AndAlso
                    String.Compare(ds.Path, Path, True) = 0 Then
                    newDataSource = ds
                    Exit For
                End If
            Next ds
        End If

        If newDataSource Is Nothing Then
            newDataSource = New clsDataSource
            newDataSource.Path = Path
            newDataSource.Filename = Filename

            newDataSource.cMonitor = cMonitor
            lstDS.Items.Add(newDataSource)
        End If
        Return (newDataSource)
    End Function

    ''' <summary>
    ''' Reads a data file into the source. Each * line switches topic: *AppType must come first
    ''' because it sizes the arrays that later topics fill. Problems with views and column IDs are
    ''' collected in str and shown together at the end. A missing column file ends the load at once
    ''' with its own message.
    ''' </summary>
    Friend Sub LoadDataSource(ByVal curDataSource As clsDataSource)
        Dim str As String = ""
        Dim txt() As String
        Dim x As Exception
        Dim ErrorCount As Integer = 0
        Dim curFileTopic As eFileTopic

        With curDataSource
            Do
                Try
                    ' Counts attempts before each read, so the retry limit below covers the first
                    ' try as well.
                    ErrorCount += 1
                    txt = IO.File.ReadAllLines(.Path & .Filename)
                    Exit Do
                Catch ex As Exception
                    x = ex
                End Try
                ' A file still being written is tried again for two seconds. One that stays
                ' unreadable, or is missing, is reported and the source is left without an AppType.
                If ErrorCount >= 20 Then
                    MessageBox.Show(x.Message)
                    .AppTypeID = -1
                    Exit Sub
                End If
                ' The wait only follows a failed read. With the limit of 20 attempts, at most 19
                ' waits of 100 ms occur before the failure message.
                Threading.Thread.Sleep(100)
            Loop
            curFileTopic = eFileTopic.None
            ' View settings are cleared before parsing so the *View section fully defines them,
            ' and a source with no *View section ends up with none.
            ReDim .RunInfo(-1)
            ReDim .ViewColumns(-1)
            .ViewTitle = ""
            .ViewColStr = ""
            .curGraphTemplateID = -1
            .GraphXAxisColID = -1
            .GraphThemeColID = -1


            curDataSource.LastWriteTime = IO.File.GetLastWriteTime(.Path & .Filename) '05-JAN-2022
            ' Set after a successful read, together with the file time stored above.
            .Updated = True

            Dim tryid As Integer = .Filename.IndexOf("-"c)
            For i As Integer = 0 To txt.GetUpperBound(0)
                Dim t As String = txt(i).Trim
                ' Inside *Header, a blank line is kept as an empty line. A non-blank line keeps
                ' its leading whitespace because only TrimEnd is applied. As a result, an indented
                ' header line starting with spaces is not read as a topic or comment, since its
                ' first character is a space.
                If curFileTopic = eFileTopic.datHeader Then
                    If t = "" Then
                        .Header &= nl
                        Continue For
                    Else
                        t = txt(i).TrimEnd
                    End If
                End If
                If t <> "" Then
                    ' The first character decides the line kind: ' is a comment, * starts a topic,
                    ' and anything else is data for the current topic.
                    Select Case t.Substring(0, 1)
                        Case "'"

                        Case "*"
                            ' Topic names are matched case-insensitively under Option Compare
                            ' Text. Topics that belong to graph templates, styles or older formats
                            ' set None, so their lines are skipped silently. An unknown topic is
                            ' reported and its lines are skipped as well.
                            Select Case t
                                Case "*AppType" : curFileTopic = eFileTopic.datAppType

                                Case "*XAxisColID" : curFileTopic = eFileTopic.datXAxisColID

                                Case "*Run" : curFileTopic = eFileTopic.datInfo

                                Case "*Header" : curFileTopic = eFileTopic.datHeader

                                Case "*Data" : curFileTopic = eFileTopic.datData

                                Case "*ColID" : curFileTopic = eFileTopic.datColID

                                Case "*View" : curFileTopic = eFileTopic.datViewInfo

                                Case "*Graph", "*Series", "*HeadFoot", "*Notes", "*Axis", "*Columns" : curFileTopic = eFileTopic.None

                                Case "*colours", "*fonts", "*linetypes" : curFileTopic = eFileTopic.None

                                Case "*Product" : curFileTopic = eFileTopic.None 'old product file

                                Case "*EconomistData", "*DravolorData" : curFileTopic = eFileTopic.None 'old

                                Case "*EconomistVars", "*DravolorVars" : curFileTopic = eFileTopic.None 'old

                                Case "*Activities" : curFileTopic = eFileTopic.None 'old

                                Case "*Jobs", "*JobsData" : curFileTopic = eFileTopic.None 'old

                                Case "*ShortHeader" : curFileTopic = eFileTopic.None 'old

                                Case Else
                                    str &= "TOPIC not found:" & t & nl
                                    curFileTopic = eFileTopic.None
                            End Select

                        Case Else
                            Select Case curFileTopic
                                Case eFileTopic.datViewInfo
                                    ' View lines are Key<TAB>Value. A key without a tab and value
                                    ' makes vwtxt(1) fail.
                                    Dim vwtxt() As String = t.Split(Chr(9))
                                    Select Case vwtxt(0)
                                        Case "Name"
                                            .ViewName = vwtxt(1)
                                        Case "Title"
                                            .ViewTitle = vwtxt(1)
                                        Case "Columns"
                                            ' Column IDs are checked against the AppType's column
                                            ' count, so *AppType must come before *View.
                                            ' Non-numeric entries are ignored. Out-of-range IDs
                                            ' are reported and left out of ViewColumns.
                                            Dim cols() As String = vwtxt(1).Split(",")
                                            For i2 As Integer = 0 To cols.GetUpperBound(0)
                                                If IsNumeric(cols(i2)) Then
                                                    Dim colid As Integer = Convert.ToInt32(cols(i2))
                                                    If colid > AppInfo(.AppTypeID).Col.GetUpperBound(0) Then
                                                        str &= "Invalid column ID in View: " & cols(i2) & nl
                                                        colid = 0
                                                    Else

                                                        ' ViewColumns grows one slot per valid ID, and
                                                        ' ViewColStr collects the same IDs, each followed by
                                                        ' a comma. Columns "3,5" give "3,5,".
                                                        ReDim Preserve .ViewColumns(.ViewColumns.GetUpperBound(0) + 1)
                                                        .ViewColumns(.ViewColumns.GetUpperBound(0)) = colid
                                                        .ViewColStr &= colid.ToString & ","

                                                    End If
                                                End If
                                            Next i2
                                        Case "ThemeColID"
                                            If IsNumeric(vwtxt(1).Trim) = True Then
                                                .GraphThemeColID = Convert.ToInt32(vwtxt(1).Trim)
                                            End If
                                        Case "XAxisColID"
                                            If IsNumeric(vwtxt(1).Trim) = True Then
                                                .GraphXAxisColID = Convert.ToInt32(vwtxt(1).Trim)

                                                ' The X axis column goes in front of ViewColStr. For
                                                ' example, with "3,5," already collected and
                                                ' XAxisColID 1, the result is "1,3,5,". If this line
                                                ' comes before the Columns line, the columns are
                                                ' appended after it.
                                                .ViewColStr = .GraphXAxisColID.ToString("0") & "," & .ViewColStr
                                            End If
                                    End Select

                                Case eFileTopic.datAppType
                                    ' LoadColumns returns the AppInfo index, looking first for the
                                    ' column file in the data file's own folder.
                                    .AppTypeID = LoadColumns(.Path, t)
                                    If .AppTypeID < 0 Then
                                        MessageBox.Show("AppType file could not be found: " & t)
                                        Exit Sub
                                    End If
                                    .AppType = AppInfo(.AppTypeID).AppType
                                    ' ColAmt is the upper bound of the AppType's columns, one less
                                    ' than their count. Data is allocated as columns by
                                    ' DefaultRowAmt + 1 rows, with the first index the AppType
                                    ' column and the second the row.
                                    .ColAmt = AppInfo(.AppTypeID).Col.GetUpperBound(0)
                                    ' -1 means no rows yet. Each *Data line raises it by one
                                    ' before storing, so it is the index of the row being filled.
                                    .RowAmt = -1
                                    ReDim .ColImported(.ColAmt)
                                    ReDim .ColOrder(.ColAmt)
                                    ReDim .Data(.ColAmt, DefaultRowAmt)
                                    ' Without a *ColID section, file column i maps to AppType
                                    ' column i. ColImported counts the cells stored per AppType
                                    ' column.
                                    For i2 As Integer = 0 To .ColImported.GetUpperBound(0)
                                        .ColImported(i2) = 0
                                        .ColOrder(i2) = i2
                                    Next i2
                                Case eFileTopic.datXAxisColID
                                    If IsNumeric(t.Trim) = True Then
                                        .GraphXAxisColID = Convert.ToInt32(t.Trim)
                                    End If
                                Case eFileTopic.datColID
                                    ' A *ColID line lists, by tab position, which AppType column
                                    ' each file column holds. An ID outside 0..ColAmt maps that
                                    ' file position to -1, which the data loop skips, and is
                                    ' reported.
                                    Dim ColVal() As String = t.Split(Chr(9))
                                    For i2 As Integer = 0 To ColVal.GetUpperBound(0)
                                        If IsNumeric(ColVal(i2)) = True Then
                                            Dim colid As Integer = Convert.ToInt32(ColVal(i2))
                                            If colid >= 0 And colid <= .ColOrder.GetUpperBound(0) Then
                                                .ColOrder(i2) = colid
                                            Else
                                                .ColOrder(i2) = -1
                                                str &= "Invalid column ID: " & ColVal(i2) & " in column number: " & i2.ToString & nl
                                            End If
                                        End If
                                    Next i2

                                Case eFileTopic.datData
                                    .RowAmt += 1
                                    ' Full capacity grows by DefaultRowInc. For example, the row
                                    ' at index 351 exceeds the initial bound of 350 and the bound
                                    ' becomes 400.
                                    If .RowAmt > .Data.GetUpperBound(1) Then
                                        ReDim Preserve .Data(.ColAmt, .Data.GetUpperBound(1) + DefaultRowInc)
                                    End If
                                    Dim dat() As String = t.Split(Chr(9))
                                    ' Only positions present in both the line and ColOrder are
                                    ' stored. Cells missing from a short line keep the 0 that
                                    ' ReDim gives new rows.
                                    For i2 As Integer = 0 To Math.Min(dat.GetUpperBound(0), .ColOrder.GetUpperBound(0))
                                        If .ColOrder(i2) <> -1 Then AddValue(curDataSource, i2, dat(i2))
                                    Next i2

                                Case eFileTopic.datInfo
                                    ReDim Preserve .RunInfo(.RunInfo.GetUpperBound(0) + 1)
                                    ' Run lines are split at colons with empty parts dropped, then
                                    ' rejoined with "|". "Site: North: 3" is stored as
                                    ' "Site|North|3".
                                    Dim run() As String = t.Split(New Char() {":"c}, StringSplitOptions.RemoveEmptyEntries)
                                    .RunInfo(.RunInfo.GetUpperBound(0)) = run(0).Trim
                                    For i2 As Integer = 1 To run.GetUpperBound(0)
                                        .RunInfo(.RunInfo.GetUpperBound(0)) &= "|" & run(i2).Trim
                                    Next i2
                                Case eFileTopic.datHeader
                                    ' Header lines are appended to the existing Header text.
                                    .Header &= t & nl

                                Case Else

                            End Select
                    End Select
                End If
            Next i
            ' Shrinks Data to the rows actually read. With no data lines RowAmt is -1 and Data
            ' keeps its columns with no rows.
            ReDim Preserve .Data(.ColAmt, .RowAmt)

            If str <> "" Then
                System.Windows.Forms.MessageBox.Show("The following errors occured opening the Data Source: " & nl & .Path & .Filename & nl & nl & str, "Error Opening Data Source", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Stores one cell for the current row .RowAmt, so that row must already be allocated. colID is
    ''' the position in the file row, and ColOrder maps it to the AppType column. Column types and
    ''' lookup word lists live in AppInfo, so they are shared by every data source of the same
    ''' AppType.
    ''' </summary>
    Friend Sub AddValue(ByVal curDataSource As clsDataSource, ByVal colID As Integer, ByVal sValue As String)
        With curDataSource
            If Not AppInfo(.AppTypeID).Lookup Is Nothing Then
                ' A column's type is decided by the first value it receives and never changes:
                ' numeric if that value is numeric, lookup otherwise. "--" does not decide the
                ' type. While the type is undecided it stores BADVAL. Once a column is a lookup, a
                ' later "--" is stored as an ordinary word.
                If AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).FieldType = eFieldType.none Then
                    If sValue = "--" Then ' tipsy wants this character as "no data" value
                        .Data(.ColOrder(colID), .RowAmt) = BADVAL
                        .ColImported(.ColOrder(colID)) += 1
                        Exit Sub
                    ElseIf IsNumeric(sValue) = True Then
                        AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).FieldType = eFieldType.numeric
                    Else
                        AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).FieldType = eFieldType.lookup
                    End If
                End If
            End If

            Select Case AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).FieldType
                Case eFieldType.numeric
                    If IsNumeric(sValue) = True Then
                        Dim val As Double = Convert.ToDouble(sValue)
                        ' Clamps values below -1.0E+8 to -1.0E+8, which equals BADVAL, so such
                        ' values read as missing. For example, -250000000 is stored as BADVAL.
                        If val < (-1.0E+8) Then
                            .Data(.ColOrder(colID), .RowAmt) = -1.0E+8
                        Else
                            .Data(.ColOrder(colID), .RowAmt) = val
                        End If
                        .ColImported(.ColOrder(colID)) += 1
                    Else
                        ' Text in a numeric column is stored as missing but still counted in
                        ' ColImported, so ExportASCII keeps the column.
                        .Data(.ColOrder(colID), .RowAmt) = -1.0E+8
                        .ColImported(.ColOrder(colID)) += 1
                    End If
                Case eFieldType.lookup
                    Dim wID As Integer = -1
                    Dim str As String = sValue.Trim
                    ' Words are compared case-insensitively, and the first spelling seen is the
                    ' one kept. "Oak" and "OAK" share one entry.
                    For i2 As Integer = 0 To AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).Words.GetUpperBound(0)
                        If String.Compare(str, AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).Words(i2), True) = 0 Then
                            wID = i2
                            Exit For
                        End If
                    Next i2
                    If wID = -1 Then
                        ' Adding a new word 
                        wID = AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).Words.GetUpperBound(0) + 1
                        ReDim Preserve AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).Words(wID)
                        ReDim Preserve AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).Count(wID)
                        AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).Words(wID) = str
                        AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).Count(wID) = 0

                        ' Check if the word is used in a theme of a graph. If it is not yet used, then set NewThemeWordsAdded
                        ' to point to it when editing themes.
                        For G As Integer = 0 To Graph.GetUpperBound(0)
                            Dim stp As Boolean = False
                            For S As Integer = 0 To Graph(G).SerThm.GetUpperBound(0)
                                If Graph(G).SerThm(S).ThemeColID = .ColOrder(colID) Then
                                    Dim words() As String = Graph(G).SerThm(S).ThemeString.Split(","c, ";"c, ":"c)
                                    For Each w As String In words
                                        If (String.Equals(str, w.Trim, StringComparison.OrdinalIgnoreCase)) Then
                                            stp = True
                                        End If
                                    Next w
                                End If
                            Next S
                            If Not stp Then
                                If Graph(G).defThemeColID = .ColOrder(colID) Then Graph(G).NewThemeWordsAdded = True
                            End If
                        Next
                    End If
                    ' Count(wID) tracks how often each word occurs. The Double cell holds the word
                    ' index itself.
                    AppInfo(.AppTypeID).Lookup(.ColOrder(colID)).Count(wID) += 1
                    .Data(.ColOrder(colID), .RowAmt) = wID
                    .ColImported(.ColOrder(colID)) += 1
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Returns the index of an AppType already in AppInfo, so each column file is parsed once.
    ''' Otherwise AppType &amp; ".tcl" is looked for in the given folder, then pathTemp, pathUser
    ''' and pathProg, and the first found is used. If none is found the result is -1. Styles in the
    ''' file are appended to the global tables, not kept per AppType.
    ''' </summary>
    Private Function LoadColumns(ByVal path As String, ByVal AppType As String) As Integer
        LoadColumns = -1
        For i As Integer = 0 To AppInfo.GetUpperBound(0)
            If AppInfo(i).AppType = AppType Then
                Return (i)
            End If
        Next i
        Dim newPath As String = ""
        Dim newFile As String = AppType & ".tcl"
        If newPath = "" AndAlso IO.File.Exists(path & newFile) Then
            newPath = path
        End If
        If newPath = "" AndAlso IO.File.Exists(pathTemp & newFile) Then
            newPath = pathTemp
        End If
        If newPath = "" AndAlso IO.File.Exists(pathUser & newFile) Then
            newPath = pathUser
        End If
        If newPath = "" AndAlso IO.File.Exists(pathProg & newFile) Then
            newPath = pathProg
        End If
        If newPath <> "" Then
            ' The AppInfo slot is added and its index chosen before parsing.
            ' AutoLoadGraphTemplates below calls LoadGraphTemplate, which calls LoadColumns again,
            ' and that call finds this AppType by name and reuses the index instead of loading the
            ' file twice.
            ReDim Preserve AppInfo(AppInfo.GetUpperBound(0) + 1)
            LoadColumns = AppInfo.GetUpperBound(0)
            With AppInfo(AppInfo.GetUpperBound(0))
                ReDim .Col(-1)
                ReDim .ColGroup(-1)
                ReDim .ColHeader(-1)
                .AppType = AppType
                .File = newFile
                .Path = newPath
                Dim txt() As String = IO.File.ReadAllLines(.Path & .File)
                Dim curFileTopic As eFileTopic = eFileTopic.None

                For I As Integer = 0 To txt.GetUpperBound(0)
                    Dim line As String = txt(I).Trim

                    If line <> "" Then
                        Select Case line.Substring(0, 1)
                            Case "'"
                            Case "*"
                                Select Case line
                                    Case "*COLORS", "*COLOURS"
                                        curFileTopic = eFileTopic.styColor
                                    Case "*FONTS"
                                        curFileTopic = eFileTopic.styFont
                                    Case "*LINETYPES"
                                        curFileTopic = eFileTopic.styLineType

                                    Case "*HEADERS"
                                        curFileTopic = eFileTopic.colHeader
                                    Case "*COLUMNS"
                                        curFileTopic = eFileTopic.colColumn
                                    Case "*GROUPS"
                                        curFileTopic = eFileTopic.colGroup

                                    Case Else
                                        MessageBox.Show("TOPIC not found:" & line)
                                        curFileTopic = eFileTopic.None
                                End Select
                            Case Else
                                Dim itm() As String = line.Split(Chr(9))
                                Select Case curFileTopic
                                    Case eFileTopic.colColumn
                                        ' Column lines need at least an id and a name. Later
                                        ' fields are units, decimal places, description, width and
                                        ' header id, each optional. Missing numbers default to
                                        ' width 5, 1 decimal place and header 0.
                                        If itm.GetUpperBound(0) < 1 Then Continue For
                                        ReDim Preserve .Col(.Col.GetUpperBound(0) + 1)
                                        With .Col(.Col.GetUpperBound(0))
                                            If IsNumeric(itm(0).Trim) = True Then
                                                .id = CInt(itm(0))
                                            End If
                                            .name = itm(1).Trim
                                            .units = ""
                                            .width = 5
                                            .decPlaces = 1
                                            .headerID = 0
                                            If itm.GetUpperBound(0) >= 2 Then
                                                .units = itm(2).Trim
                                            End If
                                            If itm.GetUpperBound(0) >= 3 Then
                                                If IsNumeric(itm(3).Trim) = True Then .decPlaces = CInt(itm(3))
                                            End If
                                            If itm.GetUpperBound(0) >= 4 Then
                                                .desc = itm(4).Trim
                                            End If
                                            If itm.GetUpperBound(0) >= 5 Then
                                                If IsNumeric(itm(5).Trim) = True Then .width = CInt(itm(5))
                                            End If
                                            If itm.GetUpperBound(0) >= 6 Then
                                                If IsNumeric(itm(6).Trim) = True Then .headerID = CInt(itm(6))
                                            End If
                                            ' Writes the squares and cubes as superscripts in
                                            ' names and units. For example, "m3/ha" becomes
                                            ' "m³/ha". FixFilename turns them back into digits for
                                            ' file names.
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
                                        ' Header lines are id<TAB>description. Lines with fewer
                                        ' than two fields are skipped.
                                        If itm.GetUpperBound(0) < 1 Then Continue For
                                        ReDim Preserve .ColHeader(.ColHeader.GetUpperBound(0) + 1)
                                        With .ColHeader(.ColHeader.GetUpperBound(0))
                                            If IsNumeric(itm(0).Trim) = True Then
                                                .id = Convert.ToInt32(itm(0))
                                            End If
                                            .desc = itm(1).Trim
                                        End With

                                    Case eFileTopic.colGroup
                                        ' Group lines are name, range and an optional third field,
                                        ' where "1" makes the group unsorted. A range of "-1" sets
                                        ' useTIPSYCustomColumns and leaves ColID empty.
                                        If itm.GetUpperBound(0) < 1 Then Continue For
                                        ReDim Preserve .ColGroup(.ColGroup.GetUpperBound(0) + 1)
                                        With .ColGroup(.ColGroup.GetUpperBound(0))
                                            .name = itm(0).Trim
                                            .Range = itm(1).Trim

                                            .Sorted = True
                                            If itm.GetUpperBound(0) > 1 Then
                                                If itm(2).Trim = "1" Then
                                                    .Sorted = False
                                                End If
                                            End If

                                            .useTIPSYCustomColumns = False
                                            ReDim .ColID(-1)
                                            If .Range = "-1" Then
                                                .useTIPSYCustomColumns = True
                                            Else
                                                ' The range is a comma list of single IDs and a-b
                                                ' spans, expanded in order. "0-2,5" gives ColID {0,
                                                ' 1, 2, 5}. A span whose end is below its start adds
                                                ' nothing, and a non-numeric single entry adds a
                                                ' slot holding 0.
                                                Dim rng() As String = .Range.Split(",")
                                                For i2 As Integer = 0 To rng.GetUpperBound(0)
                                                    If rng(i2).Contains("-") Then
                                                        Dim rng2() As String = rng(i2).Split("-")
                                                        If rng2.GetUpperBound(0) = 1 Then
                                                            Dim tmpRng(1) As Integer
                                                            If IsNumeric(rng2(0)) Then
                                                                tmpRng(0) = Convert.ToInt32(rng2(0))
                                                            End If
                                                            If IsNumeric(rng2(1)) Then
                                                                tmpRng(1) = Convert.ToInt32(rng2(1))
                                                            End If
                                                            If tmpRng(1) >= tmpRng(0) Then
                                                                Dim curcol As Integer = .ColID.GetUpperBound(0) + 1
                                                                ' Grows ColID by the span length at once, then fills
                                                                ' it. For example, "3-6" on an empty list makes
                                                                ' bound 3 and stores 3, 4, 5, 6 at slots 0 to 3.
                                                                ReDim Preserve .ColID(curcol + tmpRng(1) - tmpRng(0))
                                                                For i3 As Integer = 0 To tmpRng(1) - tmpRng(0)
                                                                    .ColID(curcol + i3) = tmpRng(0) + i3
                                                                Next i3
                                                            End If
                                                        End If
                                                    Else
                                                        ReDim Preserve .ColID(.ColID.GetUpperBound(0) + 1)
                                                        If IsNumeric(rng(i2)) Then .ColID(.ColID.GetUpperBound(0)) = Convert.ToInt32(rng(i2))
                                                    End If
                                                Next i2
                                            End If
                                        End With
                                    Case eFileTopic.styColor
                                        AddColour(itm)
                                    Case eFileTopic.styFont
                                        AddFont(itm)
                                    Case eFileTopic.styLineType
                                        AddLineStyle(itm)
                                End Select

                        End Select
                    End If
                Next I

                ' Templates are auto-loaded once the columns are parsed, so template lines that
                ' read column names through AppInfo find them. This runs before the lookups below
                ' are allocated.
                AutoLoadGraphTemplates(.AppType)

                ' One lookup per column, with empty word lists and field type none, so AddValue
                ' decides each column's type from its first value.
                ReDim .Lookup(.Col.GetUpperBound(0))
                For i As Integer = 0 To .Lookup.GetUpperBound(0)
                    ReDim .Lookup(i).Words(-1)
                    ReDim .Lookup(i).Count(-1)
                Next i
            End With
        End If
    End Function

    ''' <summary>
    ''' Parses text such as "1,3-5" into {1, 3, 4, 5}, replacing ints. i is the last filled slot.
    ''' Non-numeric entries and spans with a non-numeric end are skipped. If the text yields no
    ''' numbers at all, ints is left as it was passed in.
    ''' </summary>
    Friend Sub StringToIntList(ByVal str As String, ByRef ints() As Integer)
        Dim str1() As String = str.Split(",")

        Dim i As Integer = -1
        For Each s As String In str1
            If s.Contains("-") Then
                Dim s2() As String = s.Split("-")
                If IsNumeric(s2(0)) And IsNumeric(s2(1)) Then
                    Dim curcol As Integer = 0
                    Dim endcol As Integer = 0
                    If IsNumeric(s2(0)) Then curcol = Convert.ToInt32(s2(0))
                    If IsNumeric(s2(1)) Then endcol = Convert.ToInt32(s2(1))
                    ' Grows the array by the span length. From i = 0, the span "3-5" resizes to
                    ' bound 3 and fills slots 1 to 3.
                    ReDim Preserve ints(i + endcol - curcol + 1)
                    For i2 As Integer = curcol To endcol
                        ints(i + i2 - curcol + 1) = i2
                    Next i2
                    i += endcol - curcol + 1
                End If
            Else
                If IsNumeric(s) Then
                    i += 1
                    ReDim Preserve ints(i)
                    If IsNumeric(s) Then ints(i) = Convert.ToInt32(s)
                End If
            End If
        Next
    End Sub

#Region "Styles"


    ''' <summary>
    ''' Appends a default colour, font and line style before reading the file, even when the file is
    ''' missing. On empty tables these become entry 0, the fallback every Lookup function returns
    ''' for an unknown name. Nothing is cleared, so each call appends another full set.
    ''' </summary>
    Friend Sub LoadStyles(ByVal path As String, ByVal filename As String)

        StylesDirty = False

        'set Defaults 
        Dim tmpstr1() As String = New String() {"Default Colour", "#ff0000"}
        Dim tmpstr2() As String = New String() {"Default Font", "Arial,14,B"}
        Dim tmpstr3() As String = New String() {"Default Line Style", "solid,30"}

        AddColour(tmpstr1)
        AddFont(tmpstr2)
        AddLineStyle(tmpstr3)

        If IO.File.Exists(path & filename) = False Then
            MessageBox.Show("Styles not loaded: " & path & filename, "Error File Missing")
            Exit Sub
        End If

        Dim txt() As String = IO.File.ReadAllLines(path & filename)
        Dim curFileTopic As eFileTopic = eFileTopic.None
        For I As Integer = 0 To txt.GetUpperBound(0)
            Dim line As String = txt(I).Trim
            If line <> "" Then
                Select Case line.Substring(0, 1)
                    Case "'"
                    Case "*"
                        ' Style topics are matched case-insensitively, so the *colours, *fonts and
                        ' *linetypes sections that txtStyles writes are read here too. An unknown
                        ' topic shows a message for each occurrence.
                        Select Case line
                            Case "*PALETTES"
                                curFileTopic = eFileTopic.styPalette

                            Case "*COLORS", "*COLOURS"
                                curFileTopic = eFileTopic.styColor
                            Case "*FONTS"
                                curFileTopic = eFileTopic.styFont
                            Case "*LINETYPES"
                                curFileTopic = eFileTopic.styLineType

                            Case Else
                                MessageBox.Show("TOPIC not found:" & line)
                                curFileTopic = eFileTopic.None
                        End Select

                    Case Else
                        Dim itm() As String = line.Split(Chr(9))

                        Select Case curFileTopic
                            Case eFileTopic.styPalette
                                AddPaletteAsColours(itm)
                            Case eFileTopic.styColor
                                AddColour(itm)
                            Case eFileTopic.styFont
                                AddFont(itm)
                            Case eFileTopic.styLineType
                                AddLineStyle(itm)
                        End Select

                End Select
            End If
        Next I

    End Sub

    ''' <summary>
    ''' A palette line is name&lt;TAB&gt;values, with values separated by commas, so the line must
    ''' contain a tab. A palette named Plotsy, compared case-insensitively, also adds its values as
    ''' Line1, Line2 and so on, the colour names AddTheme gives series.
    ''' </summary>
    Private Sub AddPaletteAsColours(ByVal itm() As String)
        Dim paletteName As String = itm(0)
        Dim hexvalues() As String = itm(1).Split(",")

        'code for Pltesy - special palette complability with single series themes.
        If String.Compare(paletteName, "Plotsy", True) = 0 Then
            Dim cID As Integer = 0
            For vals As Integer = 0 To hexvalues.GetUpperBound(0)
                cID += 1
                Dim tmp1() As String = {"line" & cID.ToString, hexvalues(vals)}
                AddColour(tmp1)
            Next

        End If

        'End code for Pltesy - special palette complability with single series themes.

        Dim ValID As Integer = 0
        ' Each hex value is added as "palette:n", numbered from 1. For example, palette Warm with
        ' "#ff0000,Blue" adds "Warm:1" as red and a colour named "Blue" from the system colour
        ' name.
        For vals As Integer = 0 To hexvalues.GetUpperBound(0)
            ValID += 1
            If hexvalues(vals).StartsWith("#") Then
                Dim tmp1() As String = {paletteName & ":" & ValID.ToString("0"), hexvalues(vals)}
                AddColour(tmp1)
            Else
                Dim tmp1() As String = {hexvalues(vals), hexvalues(vals)}
                AddColour(tmp1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' itm is either Name alone or Name&lt;TAB&gt;code. The code, or the name when there is no
    ''' code, becomes the colour: "#" text is parsed as hex and other text goes through
    ''' Color.FromName. A same-named entry is appended rather than replaced, and lookups return the
    ''' first match.
    ''' </summary>
    Private Sub AddColour(ByVal itm() As String)
        Dim n As String = ""
        If itm.GetUpperBound(0) > 0 Then
            n = itm(1)
        Else
            n = itm(0)
        End If

        ' An empty code skips the line entirely, so no index is used up.
        If n <> "" Then 'Only add valid items to list

            ReDim Preserve Colours(Colours.GetUpperBound(0) + 1)
            With Colours(Colours.GetUpperBound(0))
                .name = itm(0)
                If itm.GetUpperBound(0) > 0 Then
                    .InputCode = itm(1)
                Else
                    ' "<>" marks an entry defined by name only. txtStyles writes such entries
                    ' without a value.
                    .InputCode = "<>"
                End If
                If n.StartsWith("#") Then
                    .colour = HexToColor(n)
                Else

                    ' If the conversion raises, the entry is kept under an "ERR - " name with
                    ' black, so the table position and later IDs are unchanged.
                    Try
                        .colour = Color.FromName(n)
                    Catch ex As Exception
                        .name = "ERR - " & .name
                        .colour = Color.Black
                    End Try
                End If
            End With
        End If
    End Sub

    Private Sub AddFont(ByVal itm() As String)
        ' Font lines need exactly two fields: name and "family,size,styles". Other lines are
        ' ignored. The default font "Arial,14,B" gives 14 point bold Arial.
        If itm.GetUpperBound(0) = 1 Then
            ReDim Preserve Fonts(Fonts.GetUpperBound(0) + 1)
            ' Work out font settings 
            Dim f() As String = itm(1).Split(",")
            Dim fntname As String = "Arial"
            Dim fntsize As Single = 10
            Dim fnstyle As FontStyle
            fntname = f(0)
            If f.GetUpperBound(0) >= 1 Then
                ' A size that is not numeric keeps 10.
                If IsNumeric(f(1)) = True Then fntsize = Convert.ToSingle(f(1))
            End If
            If f.GetUpperBound(0) >= 2 Then
                ' Style letters are tested with String.Contains, which Option Compare Text does
                ' not affect, so only uppercase B, I, U and S count. Each letter adds its flag
                ' once.
                If f(2).Contains("B") = True Then fnstyle += FontStyle.Bold
                If f(2).Contains("I") = True Then fnstyle += FontStyle.Italic
                If f(2).Contains("U") = True Then fnstyle += FontStyle.Underline
                If f(2).Contains("S") = True Then fnstyle += FontStyle.Strikeout
            End If
            With Fonts(Fonts.GetUpperBound(0))
                .name = itm(0)
                .fnt = New Font(fntname, fntsize, fnstyle)
            End With
        End If
    End Sub

    Private Sub AddLineStyle(ByVal itm() As String)
        ' Line style lines need exactly two fields: name and "type,thickness". The type names are
        ' matched case-insensitively under Option Compare Text.
        If itm.GetUpperBound(0) = 1 Then
            ReDim Preserve LineStyle(LineStyle.GetUpperBound(0) + 1)
            With LineStyle(LineStyle.GetUpperBound(0))
                .name = itm(0)
                Dim s() As String = itm(1).Split(",")
                .LineTypename = s(0)
                Select Case s(0)
                    ' IDs 0 to 5 match the Drawing2D DashStyle values Solid, Dash, Dot, DashDot,
                    ' DashDotDot and Custom, which DrawItemLineStyle relies on when it casts the
                    ' ID.
                    Case "Solid" : .LineTypeID = 0
                    Case "Dash" : .LineTypeID = 1
                    Case "Dot" : .LineTypeID = 2
                    Case "DashDot" : .LineTypeID = 3
                    Case "DashDotDot" : .LineTypeID = 4
                    Case "Custom" : .LineTypeID = 5
                    Case Else
                        .LineTypeID = 0
                        .name = "ERR - " & .name
                End Select
                ' Thickness defaults to 10. DrawItemLineStyle divides it by 10 for the pen width
                ' in pixels, so 30 draws 3 pixels wide.
                .Thickness = 10
                If s.GetUpperBound(0) >= 1 Then
                    If IsNumeric(s(1)) = True Then
                        .Thickness = Convert.ToInt32(s(1))
                    End If
                End If
            End With
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Appends one layout per call. The name is the file name with its last four characters
    ''' removed. Every topic other than *Settings starts a new layout item with that topic as its
    ''' type, and the X, Y, Colour and LineStyle lines that follow fill that item. A missing file
    ''' adds nothing.
    ''' </summary>
    Friend Sub LoadLayout(ByVal path As String, ByVal filename As String)

        If IO.File.Exists(path & filename) = False Then
            MessageBox.Show("Layout not loaded: " & path & filename, "Error File Missing")
            Exit Sub
        End If

        Dim txt() As String = IO.File.ReadAllLines(path & filename)
        Dim curFileTopic As eFileTopic = eFileTopic.None
        Dim itmID As Integer = -1
        ReDim Preserve Layouts(Layouts.GetUpperBound(0) + 1)
        With Layouts(Layouts.GetUpperBound(0))
            .filename = filename
            .path = path
            .name = filename.Substring(0, .filename.Length - 4)
            .eLegend = eLegend.Custom
            ReDim .item(-1)

            For I As Integer = 0 To txt.GetUpperBound(0)
                Dim line As String = txt(I).Trim
                If line <> "" Then
                    Select Case line.Substring(0, 1)
                        Case "'"
                        Case "*"
                            ' Reset first so an unknown topic leaves None, and the lines after it
                            ' are skipped instead of landing in the previous item.
                            curFileTopic = eFileTopic.None
                            Select Case line
                                Case "*Border"
                                    curFileTopic = eFileTopic.layBorder
                                Case "*Header"
                                    curFileTopic = eFileTopic.layHeader
                                Case "*Footer"
                                    curFileTopic = eFileTopic.layFooter
                                Case "*Graph"
                                    curFileTopic = eFileTopic.layGraph
                                Case "*Legend"
                                    curFileTopic = eFileTopic.layLegend
                                Case "*Table"
                                    curFileTopic = eFileTopic.layTable
                                Case "*Settings"
                                    curFileTopic = eFileTopic.laySettings
                                Case Else
                                    MessageBox.Show("TOPIC not found:" & line)
                                    curFileTopic = eFileTopic.None
                            End Select
                            Select Case curFileTopic
                                Case eFileTopic.None
                                    itmID = -1
                                Case eFileTopic.laySettings
                                    itmID = -1
                                Case Else
                                    itmID = .item.GetUpperBound(0) + 1
                                    ReDim Preserve .item(itmID)
                                    ' x and y get three slots but only slots 0 and 1 are filled
                                    ' from the file.
                                    ReDim .item(itmID).x(2)
                                    ReDim .item(itmID).y(2)
                                    .item(itmID).LineStyle = ""
                                    .item(itmID).Colour = ""
                                    .item(itmID).ColourID = -1
                                    .item(itmID).LineStyleID = -1
                                    .item(itmID).typ = curFileTopic
                            End Select
                        Case Else
                            Dim itm() As String = line.Split(Chr(9))
                            If curFileTopic = eFileTopic.None Then
                            ElseIf curFileTopic = eFileTopic.laySettings Then
                                Select Case itm(0).Trim
                                    Case "Outside"
                                        ' Convert.ToBoolean accepts True or False in any case, and
                                        ' other text raises.
                                        .OutsideGraph = Convert.ToBoolean(itm(1))
                                    Case "PageHeight"
                                        .PageHeight = Convert.ToInt32(itm(1))
                                    Case "PageWidth"
                                        .PageWidth = Convert.ToInt32(itm(1))
                                    Case "Legend"
                                        .eLegend = eLegend.Off
                                        ' Case-insensitive search through sLegend. No match leaves
                                        ' Off.
                                        For i2 As Integer = 0 To sLegend.GetUpperBound(0)
                                            If String.Compare(itm(1), sLegend(i2), True) = 0 Then
                                                .eLegend = CType(i2, eLegend)
                                                Exit For
                                            End If
                                        Next i2
                                End Select
                            Else
                                Select Case itm(0)
                                    Case "X"
                                        ' An unknown position keyword leaves the previous value,
                                        ' Near (0) for a new item.
                                        Select Case itm(1)
                                            Case "near"
                                                .item(itmID).xcalc = ePos.Near
                                            Case "mid"
                                                .item(itmID).xcalc = ePos.Middle
                                            Case "far"
                                                .item(itmID).xcalc = ePos.Far
                                        End Select
                                        ' With "mm" in the fifth field, both numbers are
                                        ' multiplied by 39.37007874015748 (1000 ÷ 25.4). For
                                        ' example, 10 becomes 393.7. Without it they are taken as
                                        ' written.
                                        If itm.GetUpperBound(0) > 3 AndAlso itm(4) = "mm" Then
                                            .item(itmID).x(0) = Convert.ToSingle(Convert.ToDouble(itm(2)) * 39.37007874015748)
                                            .item(itmID).x(1) = Convert.ToSingle(Convert.ToDouble(itm(3)) * 39.37007874015748)
                                        Else
                                            .item(itmID).x(0) = Convert.ToSingle(itm(2))
                                            .item(itmID).x(1) = Convert.ToSingle(itm(3))
                                        End If

                                    Case "Y"
                                        Select Case itm(1)
                                            Case "near"
                                                .item(itmID).ycalc = ePos.Near
                                            Case "mid"
                                                .item(itmID).ycalc = ePos.Middle
                                            Case "far"
                                                .item(itmID).ycalc = ePos.Far
                                        End Select
                                        If itm.GetUpperBound(0) > 3 AndAlso itm(4) = "mm" Then
                                            .item(itmID).y(0) = Convert.ToSingle(Convert.ToDouble(itm(2)) * 39.37007874015748)
                                            .item(itmID).y(1) = Convert.ToSingle(Convert.ToDouble(itm(3)) * 39.37007874015748)
                                        Else
                                            .item(itmID).y(0) = Convert.ToSingle(itm(2))
                                            .item(itmID).y(1) = Convert.ToSingle(itm(3))
                                        End If
                                    Case "Colour"
                                        ' The Colour text is kept only when numeric, while
                                        ' ColourID is always looked up by name. An unmatched name
                                        ' gives entry 0.
                                        If IsNumeric(itm(1)) = True Then .item(itmID).Colour = itm(1)
                                        .item(itmID).ColourID = LookupColourID(itm(1))
                                    Case "LineStyle"
                                        If IsNumeric(itm(1)) = True Then .item(itmID).LineStyle = itm(1)
                                        .item(itmID).LineStyleID = LookupLineStyleID(itm(1))
                                End Select
                            End If
                    End Select
                End If
            Next I

        End With

    End Sub

    ''' <summary>
    ''' Fills a graph with style names, a title template and fresh default axes, then resolves every
    ''' name to a table index through LookupGraphIDs. Each existing Axes slot is replaced, so Axes
    ''' must already be sized; NewGraph gives it three. Column names come from AppInfo(.AppTypeID),
    ''' so that ID must be valid.
    ''' </summary>
    Friend Sub SetGraphDefaults(ByVal ID As Integer, ByVal GraphXAxisColID As Integer, ByVal GraphThemeColID As Integer)
        With Graph(ID)
            .BackgroundColour = "Background"
            .TitleColour = "Text"
            .TitleFont = "Title"
            .FrameColour = "Axis"
            .FrameLineType = "Axis"
            .TitleSize = 500

            ' The default title expands to both Y axis titles, "vs" and the X title on line one,
            ' and the data source names on line two.
            .TitleText = "[Y1Axis] [Y2Axis] vs [XAxis]" & nl & "[DataSource]"
            .GraphType = eGraphType.LinearXAxis

            .LegendColour = "Text"
            .LegendFont = "Legend"
            .LegendTitleColour = "Text"
            .LegendTitleFont = "LegendTitle"

            For i As Integer = 0 To .Axes.GetUpperBound(0)
                .Axes(i) = New clsAxis
                SetAxisDefaults(.Axes(i), i)
            Next i

            .defThemeColID = GraphThemeColID
            If .defThemeColID <> -1 Then
                .defThemeColname = AppInfo(.AppTypeID).Col(.defThemeColID).name
            End If

            .XAxisColID = GraphXAxisColID
            If .XAxisColID <> -1 Then
                .XAxisColname = AppInfo(.AppTypeID).Col(.XAxisColID).name
            End If
            If .GraphType = eGraphType.RecordID Then
                .XAxisColname = "Record Number"
            End If
        End With
        LookupGraphIDs(ID)
    End Sub

    ''' <summary>
    ''' Places every series whose YAxisID is -1 on a Y axis. Y axes with no series are first marked
    ''' "*" as free. Each unplaced series then takes the first Y axis whose calcUnits equals its
    ''' units, or that is free, which it claims with its units. When neither exists, a new axis is
    ''' appended. Used axes must already hold their units in calcUnits.
    ''' </summary>
    Friend Sub SetYAxis(ByRef glbgraph As clsGraph)

        Dim i As Integer, i2 As Integer
        For i = 1 To (glbgraph.Axes.GetUpperBound(0))
            Dim axisused As Boolean = False
            For J = 0 To (glbgraph.SerThm.GetUpperBound(0))
                If (glbgraph.SerThm(J).YAxisID = (i - 1)) Then
                    axisused = True
                    Exit For
                End If
            Next J
            If axisused = False Then
                glbgraph.Axes(i).calcUnits = "*"
            End If
        Next i

        For i = 0 To (glbgraph.SerThm.GetUpperBound(0))
            If glbgraph.SerThm(i).YAxisID = -1 Then
                ' For example, Y1 holds "mm" and Y2 is free. A "cm" series takes Y2, a second "cm"
                ' series matches Y2, and a "kg" series finds neither and creates Y3.
                For i2 = 1 To (glbgraph.Axes.GetUpperBound(0))
                    If (glbgraph.Axes(i2).calcUnits = glbgraph.SerThm(i).Units) Then
                        glbgraph.SerThm(i).YAxisID = (i2 - 1)
                        Exit For
                    End If
                    If glbgraph.Axes(i2).calcUnits = "*" Then
                        glbgraph.SerThm(i).YAxisID = (i2 - 1)
                        glbgraph.Axes(i2).calcUnits = glbgraph.SerThm(i).Units
                        Exit For
                    End If
                Next i2
                If glbgraph.SerThm(i).YAxisID = -1 Then

                    ReDim Preserve glbgraph.Axes(glbgraph.Axes.GetUpperBound(0) + 1)
                    glbgraph.Axes((glbgraph.Axes.GetUpperBound(0))) = New clsAxis
                    SetAxisDefaults(glbgraph.Axes(glbgraph.Axes.GetUpperBound(0)), glbgraph.Axes.GetUpperBound(0))
                    glbgraph.Axes((glbgraph.Axes.GetUpperBound(0))).calcUnits = glbgraph.SerThm(i).Units
                    glbgraph.SerThm(i).YAxisID = (glbgraph.Axes.GetUpperBound(0)) - 1
                End If
                ' "Line0" is replaced by the line style named after the axis, so a series on Y1
                ' gets "Line1".
                If glbgraph.SerThm(i).LineType = "Line0" Then
                    glbgraph.SerThm(i).LineType = "Line" & (glbgraph.SerThm(i).YAxisID + 1).ToString("0")
                    glbgraph.SerThm(i).LineTypeID = LookupLineStyleID(glbgraph.SerThm(i).LineType)
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Rebuilds calcUnits for every axis from the series. The X axis gets "RECORDID" or its
    ''' column's units. Each Y axis starts as "*" and takes the units of its first series. A later
    ''' series with different units sets "*n*", where n is the YAxisID. That value is not "*", so
    ''' RemoveUnusedYAxis keeps the axis, and it never equals a real unit.
    ''' </summary>
    Friend Sub CalcUnits(ByRef glbgraph As clsGraph)
        If glbgraph.XAxisColID = -1 Then
            glbgraph.Axes(0).calcUnits = "RECORDID"
        Else
            glbgraph.Axes(0).calcUnits = AppInfo(glbgraph.AppTypeID).Col(glbgraph.XAxisColID).units
        End If
        For i As Integer = 1 To (glbgraph.Axes.GetUpperBound(0))
            glbgraph.Axes(i).calcUnits = "*"
        Next i
        For i As Integer = 0 To (glbgraph.SerThm.GetUpperBound(0))
            With glbgraph.SerThm(i)
                ' Only IDs whose axis exists are counted. With three axes, bound 2, YAxisID 0 and
                ' 1 are valid.
                If ((.YAxisID > -1) And (.YAxisID < (glbgraph.Axes.GetUpperBound(0)))) Then
                    If glbgraph.Axes(.YAxisID + 1).calcUnits = "*" Then
                        glbgraph.Axes(.YAxisID + 1).calcUnits = .Units
                    Else
                        If glbgraph.Axes(.YAxisID + 1).calcUnits <> .Units Then
                            glbgraph.Axes(.YAxisID + 1).calcUnits = "*" & .YAxisID.ToString("0") & "*"
                        End If
                    End If
                End If
            End With
        Next i
    End Sub

    ''' <summary>
    ''' Resets an axis to defaults and resolves its style names. The axis is a class, so the
    ''' caller's object changes even though it is passed ByVal. axisid only chooses the placeholders
    ''' in the title: 0 gives "[XSeries] [XUnit]" and 2 gives "[Y2Series] [Y2Unit]".
    ''' </summary>
    Friend Sub SetAxisDefaults(ByVal axis As clsAxis, ByVal axisid As Integer)
        With axis
            .eOverrideScale = eScaleMode.normal
            .ScaleColour = "Text"
            .ScaleFont = "Scale"
            .ScaleFormat = ""

            .AxisSize = 500
            .GridOn = 0
            .GridColour = "Grid"
            .GridLineType = "Grid"


            .TicSizeLeft = DefaultRowInc
            .TicSizeRight = DefaultRowInc
            .TicLineType = "Tick"
            .TicColour = "Tick"

            .TicMinorLineType = "TickMinor"
            .TicMinorColour = "TickMinor"

            .TitleColour = "Text"
            .TitleFont = "AxisTitle"

            .calcUnits = ""
            .calcName = ""
            .ScaleDivisorDesc = ""
            .ScaleDivisorCalc = 1.0
            .ScaleDivisorUser = 0
            .GridZeroColour = "Grid"
            .GridZeroLineType = "Grid"
            .inc = 0
            .max = 0
            .min = 0
            Dim axstr As String = "X"
            If axisid > 0 Then axstr = "Y" & axisid.ToString("0")
            .TitleText = "[" & axstr & "Series] [" & axstr & "Unit]"

        End With
        LookupAxisIDs(axis)
    End Sub

    ''' <summary>
    ''' Turns each style name on the axis into its table index. A name that matches nothing gives 0,
    ''' the first entry of that table. This must run again whenever a name changes or the style
    ''' tables are reloaded.
    ''' </summary>
    Friend Sub LookupAxisIDs(ByRef axis As clsAxis)
        With axis
            .ScaleColourID = LookupColourID(.ScaleColour)
            .ScaleFontID = LookupFontID(.ScaleFont)

            .GridColourID = LookupColourID(.GridColour)
            .GridLineTypeID = LookupLineStyleID(.GridLineType)

            .TicLineTypeID = LookupLineStyleID(.TicLineType)
            .TicColourID = LookupColourID(.TicColour)
            .TicMinorColourID = LookupColourID(.TicMinorColour)
            .TicMinorLineTypeID = LookupLineStyleID(.TicMinorLineType)

            .TitleColourID = LookupColourID(.TitleColour)
            .TitleFontID = LookupFontID(.TitleFont)

            .ScaleColourID = LookupColourID(.ScaleColour)
            .ScaleFontID = LookupFontID(.ScaleFont)
            .GridZeroColourID = LookupColourID(.GridZeroColour)
            .GridZeroLineTypeID = LookupLineStyleID(.GridZeroLineType)

        End With
    End Sub

    ''' <summary>
    ''' Fills a new series. In bar graphs, a themed series becomes a Bar named "[ThemeCol] =
    ''' [ThemeStr]" and an unthemed one becomes a Cluster named after its column. Other graphs give
    ''' points named by the theme string, or a line named after the column. s is the series'
    ''' position and chooses its default colour and marker.
    ''' </summary>
    Friend Sub AddTheme(ByRef SerThm As clsSerThm, ByVal GraphType As eGraphType, ByVal AppTypeID As Integer, ByVal ThemeColID As Integer, ByVal YColID As Integer, ByVal s As Integer)
        With SerThm
            .ThemeString = ""
            .ThemeColID = ThemeColID
            If GraphType = eGraphType.BarSeries Then
                .SeriesType = eSeriesType.Bar Or eSeriesType.Visible
                If ThemeColID <> -1 Then
                    .SeriesKind = eSeriesKind.Bar
                    .NameWithFields = "[ThemeCol] = [ThemeStr]"
                Else
                    .SeriesKind = eSeriesKind.Cluster
                    .NameWithFields = "[ColName]"
                End If
            Else
                .SeriesKind = eSeriesKind.Series
                If ThemeColID = -1 Then
                    .SeriesType = eSeriesType.Line Or eSeriesType.Visible
                    .NameWithFields = "[ColName]"
                    .ThemeColName = ""
                Else
                    .SeriesType = eSeriesType.Point Or eSeriesType.Visible
                    .NameWithFields = "[ThemeStr]"
                    .ThemeColName = AppInfo(AppTypeID).Col(.ThemeColID).name
                End If
            End If

            .YColID = YColID
            If .YColID = -1 Then
                .YColName = ""
                .Units = ""
            Else
                .YColName = AppInfo(AppTypeID).Col(.YColID).name
                .Units = AppInfo(AppTypeID).Col(.YColID).units
            End If

            ' -1 leaves the series unplaced, so SetYAxis can put it on an axis with matching
            ' units.
            .YAxisID = -1
            .LineType = "Line1"
            .LineTypeID = LookupLineStyleID(.LineType)

            ' Series s gets colour "Line" & (s + 1), so the first is Line1, matching the entries a
            ' Plotsy palette creates.
            .Color = "Line" & (s + 1).ToString("0")
            .ColorID = LookupColourID(.Color)
            .ShapeFillColor = .Color
            .ShapeFillColorID = LookupColourID(.ShapeFillColor)
            .ShapeOutColor = "Black"
            .ShapeOutColorID = LookupColourID(.ShapeOutColor)

            ' The marker is outline plus filled (3) plus one shape bit. s = 0 gives 7, a circle; 1
            ' gives 11, a square; 2 a diamond; 3 a triangle; 4 to 7 the stars; 8 plus; 9 x; 10
            ' font. From s = 11 on, the bit is past the last eShape value.
            .ShapeType = CInt(3 + 2 ^ (s + 2))
            .ShapeSize = 30

        End With
    End Sub

    ''' <summary>
    ''' Writes the *colours, *fonts and *linetypes sections. With a graph, only entries the graph,
    ''' its axes and its series refer to are written, so their IDs must already be resolved. With
    ''' Nothing, every entry is written. The loops start at 1, so entry 0 is never written.
    ''' </summary>
    Friend Function txtStyles(Optional ByRef curGraph As clsGraph = Nothing) As String
        txtStyles = ""
        Dim FontAmt(Fonts.GetUpperBound(0)) As Integer
        Dim lnAmt(LineStyle.GetUpperBound(0)) As Integer
        Dim clAmt(Colours.GetUpperBound(0)) As Integer


        If Not curGraph Is Nothing Then
            For i As Integer = 0 To FontAmt.GetUpperBound(0)
                FontAmt(i) = 0
            Next i
            For i As Integer = 0 To clAmt.GetUpperBound(0)
                clAmt(i) = 0
            Next i
            For i As Integer = 0 To lnAmt.GetUpperBound(0)
                lnAmt(i) = 0
            Next i

            With curGraph

                clAmt(.BackgroundColourID) += 1

                clAmt(.FrameColourID) += 1
                lnAmt(.FrameLineTypeID) += 1

                clAmt(.TitleColourID) += 1
                FontAmt(.TitleFontID) += 1

                clAmt(.LegendColourID) += 1
                FontAmt(.LegendFontID) += 1
                clAmt(.LegendTitleColourID) += 1
                FontAmt(.LegendTitleFontID) += 1

                For i As Integer = 0 To (.Axes.GetUpperBound(0))
                    With .Axes(i)
                        clAmt(.ScaleColourID) += 1
                        FontAmt(.ScaleFontID) += 1

                        clAmt(.GridColourID) += 1
                        lnAmt(.GridLineTypeID) += 1

                        lnAmt(.TicLineTypeID) += 1
                        clAmt(.TicColourID) += 1
                        clAmt(.TicMinorColourID) += 1
                        lnAmt(.TicMinorLineTypeID) += 1

                        clAmt(.TitleColourID) += 1
                        FontAmt(.TitleFontID) += 1

                        clAmt(.ScaleColourID) += 1
                        FontAmt(.ScaleFontID) += 1
                        clAmt(.GridZeroColourID) += 1
                        lnAmt(.GridZeroLineTypeID) += 1
                    End With
                Next
                For i As Integer = 0 To (.SerThm.GetUpperBound(0))
                    With .SerThm(i)

                        lnAmt(.LineTypeID) += 1
                        clAmt(.ColorID) += 1

                        clAmt(.ShapeFillColorID) += 1
                        clAmt(.ShapeOutColorID) += 1
                    End With
                Next i
            End With
        End If

        'Export Colours and font details
        '1. colors
        txtStyles &= "*colours" & nl
        For i As Integer = 1 To clAmt.GetUpperBound(0)
            If clAmt(i) > 0 Or curGraph Is Nothing Then
                txtStyles &= Colours(i).name
                ' A colour without an input code is written as hex from its RGB. "<>" writes the
                ' name alone. Any other code is written as it was read, so named colours stay
                ' names.
                If Colours(i).InputCode = "" Then
                    txtStyles &= tab & "#" & RGBtoHex(Colours(i).colour.R, Colours(i).colour.G, Colours(i).colour.B)
                ElseIf Colours(i).InputCode = "<>" Then
                    'do not save colours with incorrect value "<>" but keep their code for mapping colour names
                Else
                    txtStyles &= tab & Colours(i).InputCode
                End If
                txtStyles &= nl
            End If
        Next i

        txtStyles &= nl

        '2. fonts
        txtStyles &= "*fonts" & nl
        For i As Integer = 1 To FontAmt.GetUpperBound(0)
            If FontAmt(i) > 0 Or curGraph Is Nothing Then

                txtStyles &= Fonts(i).name & tab

                txtStyles &= Fonts(i).fnt.Name & ","

                txtStyles &= Fonts(i).fnt.Size.ToString & ","

                If Fonts(i).fnt.Bold = True Then txtStyles &= "B"
                If Fonts(i).fnt.Italic = True Then txtStyles &= "I"
                txtStyles &= nl
            End If
        Next i

        txtStyles &= nl

        '3. linestyles
        txtStyles &= "*linetypes" & nl
        For i As Integer = 1 To lnAmt.GetUpperBound(0)
            If lnAmt(i) > 0 Or curGraph Is Nothing Then
                txtStyles &= LineStyle(i).name & tab
                txtStyles &= LineStyle(i).LineTypename & ","
                txtStyles &= LineStyle(i).Thickness.ToString & nl
            End If
        Next i
        txtStyles &= nl

    End Function

    ''' <summary>
    ''' Resolves the AppType name and every style and column name of the graph, its axes and its
    ''' series to indexes. It must run after a graph is loaded or edited and after the style tables
    ''' change.
    ''' </summary>
    Friend Sub LookupGraphIDs(ByVal ID As Integer)
        With Graph(ID)
            .AppTypeID = LookupAppTypeID(.AppType)

            .BackgroundColourID = LookupColourID(.BackgroundColour)

            .FrameColourID = LookupColourID(.FrameColour)
            .FrameLineTypeID = LookupLineStyleID(.FrameLineType)

            .TitleColourID = LookupColourID(.TitleColour)
            .TitleFontID = LookupFontID(.TitleFont)

            .LegendColourID = LookupColourID(.LegendColour)
            .LegendFontID = LookupFontID(.LegendFont)

            .LegendTitleColourID = LookupColourID(.LegendTitleColour)
            .LegendTitleFontID = LookupFontID(.LegendTitleFont)

            For i As Integer = 0 To .Axes.GetUpperBound(0)
                LookupAxisIDs(.Axes(i))
            Next i

            For i As Integer = 0 To .SerThm.GetUpperBound(0)
                With .SerThm(i)
                    ' A name with no match gives column 0, not -1. An empty theme column name is a
                    ' series without a theme, -1.
                    .YColID = LookupColumnID(.YColName, Graph(ID).AppTypeID)
                    .ThemeColID = -1
                    If .ThemeColName <> "" Then .ThemeColID = LookupColumnID(.ThemeColName, Graph(ID).AppTypeID)
                    .LineTypeID = LookupLineStyleID(.LineType)
                    .ColorID = LookupColourID(.Color)
                    .ShapeFillColorID = LookupColourID(.ShapeFillColor)
                    .ShapeOutColorID = LookupColourID(.ShapeOutColor)
                End With
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Case-insensitive, first match wins. A name that matches nothing returns 0, the first column,
    ''' not -1.
    ''' </summary>
    Friend Function LookupColumnID(ByVal name As String, ByVal AppID As Integer) As Integer
        LookupColumnID = 0
        For i As Integer = 0 To AppInfo(AppID).Col.GetUpperBound(0)
            'compare with ignoring case latters.
            If String.Compare(name, AppInfo(AppID).Col(i).name, True) = 0 Then
                Return (i)
            End If
        Next i
    End Function

    ''' <summary>
    ''' Case-insensitive search in which the first match wins, so a later font with the same name is
    ''' never chosen by name. A name that matches nothing returns 0. LookupLineStyleID and
    ''' LookupColourID follow the same rules.
    ''' </summary>
    Friend Function LookupFontID(ByVal name As String) As Integer
        LookupFontID = 0
        For i As Integer = 0 To Fonts.GetUpperBound(0)
            If String.Compare(name, Fonts(i).name, True) = 0 Then ' compare with ignoring case latters.
                Return (i)
            End If
        Next i
    End Function

    Friend Function LookupLineStyleID(ByVal name As String) As Integer
        LookupLineStyleID = 0
        For i As Integer = 0 To LineStyle.GetUpperBound(0)
            If String.Compare(name, LineStyle(i).name, True) = 0 Then 'compare with ignoring case latters.
                Return (i)
            End If
        Next i
    End Function

    Friend Function LookupColourID(ByVal name As String) As Integer
        LookupColourID = 0
        For i As Integer = 0 To Colours.GetUpperBound(0)
            If String.Compare(name, Colours(i).name, True) = 0 Then ' compare with ignoring case latters.
                Return (i)
            End If
        Next i
    End Function

    ''' <summary>
    ''' Prompts for a template file, starting in pathUser &amp; AppType &amp; "\graphs\", which is
    ''' created if missing. The suggested name is the graph's Name, or the first title line without
    ''' [DataSource] with its fields expanded, passed through FixFilename. On OK, Name and Path are
    ''' taken from the chosen file and SaveGraphTemplate writes it.
    ''' </summary>
    Friend Sub SaveAsGraphTemplate(ByRef curGraph As clsGraph)
        '1 set directory 
        Dim DefaultDir As String = pathUser & AppInfo(curGraph.AppTypeID).AppType & "\graphs\"
        If System.IO.Directory.Exists(DefaultDir) = False Then
            System.IO.Directory.CreateDirectory(DefaultDir)
        End If

        Dim sfd As New SaveFileDialog
        sfd.Filter = "Graph Template (*.grt)|*.grt"
        sfd.FilterIndex = 0
        If curGraph.Path = "" Then
            sfd.FileName = DefaultDir
        Else
            sfd.FileName = curGraph.Path
        End If

        If curGraph.Name = "" Then
            Dim tmp As String = curGraph.TitleText.Split(nl)(0).Trim
            sfd.FileName = sfd.FileName & FixFilename(UpdateGraphFields(tmp.Replace("[DataSource]", "").Trim, curGraph))
        Else
            sfd.FileName = sfd.FileName & FixFilename(curGraph.Name)
        End If
        sfd.Title = "Save Graph Template"
        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The extension test is case-sensitive, so "plan.GRT" is saved as "plan.GRT.grt".
            If Not sfd.FileName.EndsWith(".grt") Then sfd.FileName &= ".grt"
            Dim Name As String = IO.Path.GetFileName(sfd.FileName)
            Dim FullPath As String = IO.Path.GetFullPath(sfd.FileName)
            ' Path keeps its trailing separator, and Name loses its four-character extension,
            ' matching how SaveGraphTemplate rebuilds the file name. Path is now non-empty, so
            ' SaveGraphTemplate writes the file instead of calling this again.
            FullPath = FullPath.Substring(0, FullPath.Length - Name.Length)
            Name = Name.Remove(Name.Length - 4, 4)
            curGraph.Name = Name
            curGraph.Path = FullPath

            'save the changes to the curGraph file
            SaveGraphTemplate(curGraph)
        End If
        sfd.Dispose()
    End Sub

    ''' <summary>
    ''' Writes a data source in the format LoadDataSource reads: *AppType, *Run, *Header, an
    ''' optional *ColID and *Data with one tab-separated line per row. The AppType line comes from
    ''' the graph, while cell decoding uses the data source's AppTypeID.
    ''' </summary>
    Friend Function txtSaveDataSource(ByRef curDataSource As clsDataSource, curgraph As clsGraph, ByVal SelectedColumns As Boolean) As String
        txtSaveDataSource = ""
        With curDataSource
            txtSaveDataSource &= "*AppType" & nl
            txtSaveDataSource &= curgraph.AppType & nl
            txtSaveDataSource &= nl & nl

            txtSaveDataSource &= "*Run" & nl
            For i As Integer = 0 To .RunInfo.GetUpperBound(0)
                txtSaveDataSource &= .RunInfo(i) & nl
            Next i

            txtSaveDataSource &= nl & nl

            txtSaveDataSource &= "*Header" & nl
            txtSaveDataSource &= .Header
            txtSaveDataSource &= nl & nl
            Dim colAmt As Integer
            Dim colids() As Integer = {}
            ' Selected columns are the X column, then each Series or Bar Y column, then each
            ' Series theme column, in order of first appearance and without repeats. X = 0 with
            ' two series on column 3 themed by column 5 gives 0, 3, 5. The *ColID line written
            ' below maps them back on reload.
            If SelectedColumns = True Then
                colAmt = -1
                If curgraph.XAxisColID <> -1 Then
                    colAmt += 1
                    ReDim Preserve colids(colAmt)
                    colids(colAmt) = curgraph.XAxisColID
                End If
                For i As Integer = 0 To curgraph.SerThm.GetUpperBound(0)
                    If (curgraph.SerThm(i).SeriesKind = eSeriesKind.Series Or curgraph.SerThm(i).SeriesKind = eSeriesKind.Bar) AndAlso curgraph.SerThm(i).YColID <> -1 Then
                        Dim stp As Boolean = False
                        ' With colAmt still -1 this loop does not run, so the first column is
                        ' added without a check.
                        For i2 As Integer = 0 To colAmt
                            If colids(i2) = curgraph.SerThm(i).YColID Then
                                stp = True
                                Exit For
                            End If
                        Next i2
                        If stp = False Then
                            colAmt += 1
                            ReDim Preserve colids(colAmt)
                            colids(colAmt) = curgraph.SerThm(i).YColID
                        End If
                    End If
                    If curgraph.SerThm(i).SeriesKind = eSeriesKind.Series AndAlso curgraph.SerThm(i).ThemeColID <> -1 Then
                        Dim stp As Boolean = False
                        For i2 As Integer = 0 To colAmt
                            If colids(i2) = curgraph.SerThm(i).ThemeColID Then
                                stp = True
                                Exit For
                            End If
                        Next i2
                        If stp = False Then
                            colAmt += 1
                            ReDim Preserve colids(colAmt)
                            colids(colAmt) = curgraph.SerThm(i).ThemeColID
                        End If
                    End If
                Next i

                txtSaveDataSource &= "*ColID" & nl
                For i As Integer = 0 To colAmt
                    txtSaveDataSource &= colids(i).ToString
                    If i <> colAmt Then txtSaveDataSource &= tab
                Next i
                txtSaveDataSource &= nl
            Else
                ' Without a *ColID section, LoadDataSource maps file column i to AppType column i,
                ' so all columns are written in order.
                colAmt = .Data.GetUpperBound(0)
                ReDim colids(colAmt)
                For i As Integer = 0 To colAmt
                    colids(i) = i
                Next i

            End If

            txtSaveDataSource &= "*Data" & nl

            For i As Integer = 0 To .Data.GetUpperBound(1)
                For j As Integer = 0 To colAmt
                    ' Numeric cells are written as numbers, so BADVAL is written as -100000000 and
                    ' reloads as BADVAL. Lookup cells are written as their word. BADVAL in a lookup
                    ' column, and any cell of a column no file has typed, is written as "--".
                    If AppInfo(curDataSource.AppTypeID).Lookup(colids(j)).FieldType = eFieldType.numeric Then
                        txtSaveDataSource &= .Data(colids(j), i).ToString
                    ElseIf AppInfo(curDataSource.AppTypeID).Lookup(colids(j)).FieldType = eFieldType.lookup AndAlso .Data(colids(j), i) <> BADVAL Then
                        txtSaveDataSource &= AppInfo(curDataSource.AppTypeID).Lookup(colids(j)).Words(Convert.ToInt32(.Data(colids(j), i)))
                    Else
                        txtSaveDataSource &= "--"
                    End If
                    If j <> colAmt Then
                        txtSaveDataSource &= tab
                    End If
                Next j
                txtSaveDataSource &= nl
            Next i
        End With

    End Function

    ''' <summary>
    ''' Builds the .grt text that LoadGraphTemplate reads: one *Graph section, one *Series line per
    ''' series, one *Axis section per axis in index order, then the used styles. Line breaks in
    ''' titles are written as "|" and tabs as "{tab}", and the loader reverses both, so a literal
    ''' "|" in a title comes back as a line break.
    ''' </summary>
    Friend Function txtGraphTemplate(ByRef curGraph As clsGraph) As String
        txtGraphTemplate = ""
        With curGraph
            txtGraphTemplate &= "*Graph" & nl
            ' The view lines are written only when the graph has a view name.
            If .ViewName <> "" Then
                txtGraphTemplate &= "ViewName" & tab
                txtGraphTemplate &= .ViewName & nl
                txtGraphTemplate &= "ViewColStr" & tab
                txtGraphTemplate &= .ViewColStr & nl
            End If


            txtGraphTemplate &= "AppType" & tab
            txtGraphTemplate &= .AppType & nl
            txtGraphTemplate &= "GraphType" & tab
            txtGraphTemplate &= CInt(.GraphType).ToString("0") & nl
            txtGraphTemplate &= "Prompt" & tab
            txtGraphTemplate &= If(.PromptForFields = True, "1", "0") & nl

            txtGraphTemplate &= "Name" & tab
            txtGraphTemplate &= .Name & nl

            txtGraphTemplate &= "Background" & tab
            txtGraphTemplate &= .BackgroundColour & nl

            txtGraphTemplate &= "Frame" & tab
            txtGraphTemplate &= .FrameColour & tab
            txtGraphTemplate &= .FrameLineType & nl

            txtGraphTemplate &= "TitleFont" & tab
            txtGraphTemplate &= .TitleColour & tab
            txtGraphTemplate &= .TitleFont & nl

            txtGraphTemplate &= "TitleSize" & tab
            txtGraphTemplate &= .TitleSize.ToString("0") & nl

            txtGraphTemplate &= "Title" & tab
            txtGraphTemplate &= .TitleText.Replace(nl, "|").Replace(tab, "{tab}") & nl

            txtGraphTemplate &= "Legend" & tab
            txtGraphTemplate &= .LegendColour & tab
            txtGraphTemplate &= .LegendFont & nl

            txtGraphTemplate &= "LegendTitle" & tab
            txtGraphTemplate &= .LegendTitleColour & tab
            txtGraphTemplate &= .LegendTitleFont & nl

            ' Both the ID and the name are written. LoadGraphTemplate reads the name as text and
            ' LookupGraphIDs does not recompute the ID from it.
            txtGraphTemplate &= "XAxisColumn" & tab
            txtGraphTemplate &= .XAxisColID.ToString("0") & tab
            txtGraphTemplate &= .XAxisColname & nl

            txtGraphTemplate &= "YAxisColumn" & tab
            txtGraphTemplate &= .defYAxisColID.ToString("0") & nl

            txtGraphTemplate &= "ThemeColumn" & tab
            txtGraphTemplate &= .defThemeColID.ToString("0") & nl

            txtGraphTemplate &= nl & "*Series" & nl
            For i As Integer = 0 To .SerThm.GetUpperBound(0)
                With .SerThm(i)
                    Select Case .SeriesKind
                        Case eSeriesKind.Series
                            ' Field order, which the loader depends on: kind, name template,
                            ' series type, units, Y column name, Y axis, theme column name, theme
                            ' string, colour, line type, shape, fill colour, outline colour, size.
                            txtGraphTemplate &= "Series" & tab
                        Case eSeriesKind.Bar
                            txtGraphTemplate &= "Bar" & tab
                        Case eSeriesKind.Cluster
                            txtGraphTemplate &= "Cluster" & tab
                    End Select
                    txtGraphTemplate &= .NameWithFields & tab
                    txtGraphTemplate &= CInt(.SeriesType).ToString & tab
                    txtGraphTemplate &= .Units & tab
                    txtGraphTemplate &= .YColName & tab
                    txtGraphTemplate &= .YAxisID.ToString("0") & tab
                    txtGraphTemplate &= .ThemeColName & tab
                    txtGraphTemplate &= .ThemeString & tab
                    txtGraphTemplate &= .Color & tab
                    txtGraphTemplate &= .LineType & tab


                    txtGraphTemplate &= CInt(.ShapeType).ToString & tab
                    txtGraphTemplate &= .ShapeFillColor & tab
                    txtGraphTemplate &= .ShapeOutColor & tab
                    txtGraphTemplate &= .ShapeSize.ToString("0") & nl
                End With
            Next i

            For i As Integer = 0 To .Axes.GetUpperBound(0)
                txtGraphTemplate &= nl & "*Axis" & nl
                ' The ID line lets the loader check that axes come back in the same order they
                ' were written.
                txtGraphTemplate &= "ID" & tab & i.ToString("0") & nl
                With .Axes(i)
                    txtGraphTemplate &= "Scale" & tab
                    txtGraphTemplate &= .AxisSize.ToString("0") & tab
                    txtGraphTemplate &= .ScaleColour & tab
                    txtGraphTemplate &= .ScaleFont & tab
                    txtGraphTemplate &= .ScaleFormat & tab
                    txtGraphTemplate &= .ScaleDivisorUser.ToString & nl


                    txtGraphTemplate &= "TitleFont" & tab
                    txtGraphTemplate &= .TitleColour & tab
                    txtGraphTemplate &= .TitleFont & nl

                    txtGraphTemplate &= "Title" & tab
                    txtGraphTemplate &= .TitleText.Replace(nl, "|").Replace(tab, "{tab}") & nl

                    txtGraphTemplate &= "TitleSize" & tab
                    txtGraphTemplate &= .TitleSize.ToString("0") & nl


                    txtGraphTemplate &= "Tick" & tab
                    txtGraphTemplate &= .TicSizeLeft.ToString("0") & tab
                    txtGraphTemplate &= .TicSizeRight.ToString("0") & tab
                    txtGraphTemplate &= .TicColour & tab
                    txtGraphTemplate &= .TicLineType & nl

                    txtGraphTemplate &= "TickMinor" & tab
                    txtGraphTemplate &= .TicMinor.ToString("0") & tab
                    txtGraphTemplate &= .TicMinorSizeLeft.ToString("0") & tab
                    txtGraphTemplate &= .TicMinorSizeRight.ToString("0") & tab
                    txtGraphTemplate &= .TicMinorColour & tab
                    txtGraphTemplate &= .TicMinorLineType & nl

                    txtGraphTemplate &= "Override" & tab
                    txtGraphTemplate &= CInt(.eOverrideScale).ToString("0") & tab
                    ' including the values because if we don't, Autoscale will reset to missing graph value
                    txtGraphTemplate &= .min.ToString & tab
                    txtGraphTemplate &= .max.ToString & tab
                    txtGraphTemplate &= .inc.ToString & tab
                    txtGraphTemplate &= .LockXAxis.ToString("0") & nl

                    txtGraphTemplate &= "Grid" & tab
                    txtGraphTemplate &= .GridOn.ToString("0") & tab
                    txtGraphTemplate &= .GridColour & tab
                    txtGraphTemplate &= .GridLineType & nl
                End With
            Next i

        End With

        ' The styles are appended for reference. LoadGraphTemplate skips these sections, so
        ' loading a template does not add its styles to the tables.
        txtGraphTemplate &= nl & txtStyles(curGraph)
    End Function

    Friend Sub SaveGraphTemplate(ByRef curGraph As clsGraph)
        ' A graph never saved has no Path, so Save falls through to Save As. The file name comes
        ' from Name, not FileName.
        If curGraph.Path = "" Then
            SaveAsGraphTemplate(curGraph)
        Else
            System.IO.File.WriteAllText(curGraph.Path & curGraph.Name & ".grt", txtGraphTemplate(curGraph))
        End If
    End Sub

    ''' <summary>
    ''' Puts filename at position 1 of the recent list and moves the others down one place. The name
    ''' it replaces, compared case-insensitively under Option Compare Text, leaves a gap that the
    ''' shift fills, so the entries after it keep their positions. The ninth entry drops off when a
    ''' new file is added. Empty values are never written.
    ''' </summary>
    Friend Sub AddFileToRecent(ByVal filename As String)
        Dim OK As Integer = 1
        Dim newi As Integer
        Dim prv(9) As String

        For i As Integer = 1 To 9
            prv(i) = rgkRecentFiles.GetValue(i.ToString, "").ToString
        Next i

        rgkRecentFiles.SetValue("1", filename)
        For i As Integer = 1 To 9
            If filename = prv(i) Then
                OK = 0
            Else
                ' For example, with A, B, C stored, adding B writes 1 = B, 2 = A and leaves 3 = C.
                newi = i + OK
                If newi < 10 AndAlso prv(i) <> "" Then rgkRecentFiles.SetValue(newi.ToString, prv(i))
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Appends a new graph, fills it from a .grt file and returns its index. If the AppType cannot
    ''' be found, it returns eErrorCodes.colFileNotAvailable (-2), with the new slot still in Graph.
    ''' Problems that do not stop loading are collected in errmsg and shown together.
    ''' </summary>
    Friend Function LoadGraphTemplate(ByVal fullPath As String) As Integer
        Dim txt() As String = IO.File.ReadAllLines(fullPath)
        Dim curFileTopic As eFileTopic = eFileTopic.None
        Dim curAxisID As Integer = -1
        Dim errmsg As String = ""
        ReDim Preserve Graph(Graph.GetUpperBound(0) + 1)
        ' Kept, because loading the AppType's column file can auto-load more templates after it.
        Dim curGraphID As Integer = Graph.GetUpperBound(0)
        Graph(curGraphID) = New clsGraph
        Dim pos As Integer
        Dim Filename As String
        Dim Path As String
        With Graph(curGraphID)
            ' Defaults before parsing: record-ID graph, no axes, no series, and a name taken from
            ' the file name without its extension. Axes exist only through *Axis sections.
            .GraphType = eGraphType.RecordID
            ReDim .Axes(-1)
            pos = fullPath.LastIndexOfAny({"\"c, "/"c})
            Filename = fullPath.Substring(pos + 1)
            Path = fullPath.Substring(0, pos + 1)

            .FileName = Filename
            .Path = Path
            .Name = Filename.Substring(0, Filename.Length - 4)
            .ViewName = ""
            .ViewColStr = ""

            .AppType = ""
            .BackgroundColour = ""
            .SavedOn = IO.File.GetLastWriteTime(Path & Filename)   '29-Jan-2022 
            .FrameColour = ""
            .FrameLineType = ""

            ReDim .HeadFoot(-1)

            .LegendColour = ""
            .LegendFont = ""
            .LegendTitleColour = ""
            .LegendTitleFont = ""

            ReDim .SerThm(-1)

            .TitleColour = ""
            .TitleFont = ""
            .TitleSize = 500
            .TitleText = ""

            .XAxisColID = -1 '-1 to use NA for no xaxis
            .defYAxisColID = -1 '-1 to use NA for no yaxis
            .defThemeColID = -1

            .XAxisColname = ""
        End With
        For i As Integer = 0 To txt.GetUpperBound(0)
            Dim t As String = txt(i)
            If t <> "" Then
                Select Case t.Substring(0, 1)
                    Case "'"

                    Case "*"
                        Select Case t
                            Case "*Graph" : curFileTopic = eFileTopic.grpGraph
                            Case "*Series" : curFileTopic = eFileTopic.grpSeries
                            Case "*HeadFoot" : curFileTopic = eFileTopic.grpHeadFoot
                            Case "*Notes" : curFileTopic = eFileTopic.grpNotes
                            Case "*Axis"
                                ' Each *Axis section appends a new axis and makes it the target of
                                ' the lines that follow, so axes are numbered in file order.
                                ReDim Preserve Graph(curGraphID).Axes(Graph(curGraphID).Axes.GetUpperBound(0) + 1)
                                Graph(curGraphID).Axes(Graph(curGraphID).Axes.GetUpperBound(0)) = New clsAxis
                                curAxisID = Graph(curGraphID).Axes.GetUpperBound(0)
                                curFileTopic = eFileTopic.grpAxis
                            ' Sections from data files and style sections are skipped without a
                            ' message.
                            Case "*AppType", "*Run", "*Header", "*Data", "*ColID"
                                curFileTopic = eFileTopic.None

                            Case "*colours", "*fonts", "*linetypes"
                                curFileTopic = eFileTopic.None

                            Case Else
                                errmsg &= "TOPIC not found:" & t & nl
                                curFileTopic = eFileTopic.None
                        End Select
                    Case Else
                        With Graph(curGraphID)
                            ' The ten extra tabs guarantee at least eleven fields, so itm(1) to
                            ' itm(10) always exist and missing trailing fields read as "".
                            ' New-format series read up to itm(13), so their lines need at least
                            ' four fields of their own.
                            Dim itm() As String = (t & tab & tab & tab & tab & tab & tab & tab & tab & tab & tab).Split(Chr(9)) ' vvv: Excel sometimes does not save this tabs, and there is no other way withoiut upgrading to .xlsx
                            Select Case curFileTopic
                                Case eFileTopic.grpGraph
                                    Select Case itm(0).Trim
                                        Case "GraphType"
                                            If IsNumeric(itm(1)) Then .GraphType = CType(Convert.ToInt32(itm(1)), eGraphType)
                                        Case "Prompt"
                                            If IsNumeric(itm(1)) Then .PromptForFields = Convert.ToInt32(itm(1)) = 1
                                        Case "XAxisColumn"
                                            If IsNumeric(itm(1).Trim) = True Then .XAxisColID = Convert.ToInt32(itm(1).Trim)
                                            .XAxisColname = itm(2).Trim
                                        Case "YAxisColumn"
                                            ' The default column names are read through
                                            ' AppInfo(.AppTypeID), so the AppType line must come
                                            ' earlier in the *Graph section.
                                            If IsNumeric(itm(1).Trim) = True Then .defYAxisColID = Convert.ToInt32(itm(1).Trim)
                                            If .defYAxisColID <> -1 Then
                                                .defYAxisColname = AppInfo(.AppTypeID).Col(.defYAxisColID).name
                                            End If
                                        Case "ThemeColumn"
                                            If IsNumeric(itm(1).Trim) = True Then .defThemeColID = Convert.ToInt32(itm(1).Trim)
                                            If .defThemeColID <> -1 Then
                                                .defThemeColname = AppInfo(.AppTypeID).Col(.defThemeColID).name
                                            End If
                                        Case "ViewName"
                                            .ViewName = itm(1).Trim
                                        Case "ViewColStr"
                                            .ViewColStr = itm(1).Trim
                                        Case "AppType"
                                            ' LoadColumns looks first in the template's own
                                            ' folder. When no column file exists, an import text
                                            ' template with the same name, compared
                                            ' case-insensitively, can define the AppType through
                                            ' GetAppType.
                                            .AppTypeID = LoadColumns(Path, itm(1))
                                            If .AppTypeID < 0 Then
                                                For Each ct As modImport.clsTextTemplate In modImport.cTextTemplates
                                                    If String.Compare(ct.TemplateName, itm(1), True) = 0 Then
                                                        .AppTypeID = GetAppType(ct)
                                                    End If
                                                Next ct
                                            End If

                                            If .AppTypeID < 0 Then
                                                MessageBox.Show("AppType file could not be found: " & t)
                                                Return (eErrorCodes.colFileNotAvailable)
                                            End If
                                            .AppType = AppInfo(.AppTypeID).AppType

                                        Case "Name"
                                            ' A blank Name line keeps the name taken from the file
                                            ' name.
                                            If itm(1).Trim <> "" Then .Name = itm(1).Trim

                                        Case "TitleFont"
                                            .TitleColour = itm(1).Trim
                                            .TitleFont = itm(2).Trim
                                        Case "TitleSize"
                                            If IsNumeric(itm(1).Trim) Then .TitleSize = Convert.ToInt32(itm(1).Trim)
                                        Case "Title"
                                            .TitleText = itm(1).Replace("|", nl).Replace("{tab}", tab)
                                        Case "Legend"
                                            .LegendColour = itm(1).Trim
                                            .LegendFont = itm(2).Trim
                                        Case "LegendTitle"
                                            .LegendTitleColour = itm(1).Trim
                                            .LegendTitleFont = itm(2).Trim
                                        Case "Background"
                                            .BackgroundColour = itm(1).Trim
                                        Case "Frame"
                                            .FrameColour = itm(1).Trim
                                            .FrameLineType = itm(2).Trim
                                        Case Else
                                            errmsg &= "*GRAPH - Subitem not found: " & t & nl
                                    End Select
                                Case eFileTopic.grpSeries
                                    Dim SerKind As eSeriesKind = eSeriesKind.none
                                    Select Case itm(0)
                                        Case "Series"
                                            SerKind = eSeriesKind.Series
                                        Case "Bar"
                                            SerKind = eSeriesKind.Bar
                                        Case "Cluster"
                                            SerKind = eSeriesKind.Cluster
                                        Case "Column"
                                            SerKind = eSeriesKind.oldColumnID
                                        Case "Theme"
                                            SerKind = eSeriesKind.oldThemeID
                                        Case Else
                                            errmsg &= "*SERIES - Subitem not found: " & t & nl
                                    End Select
                                    'old file format
                                    If SerKind = eSeriesKind.oldColumnID Or SerKind = eSeriesKind.oldThemeID Then
                                        ReDim Preserve .SerThm(.SerThm.GetUpperBound(0) + 1)
                                        .SerThm(.SerThm.GetUpperBound(0)) = New clsSerThm
                                        If .GraphType = eGraphType.BarSeries Then
                                            If SerKind = eSeriesKind.oldColumnID Then 'column, not theme
                                                SerKind = eSeriesKind.Cluster
                                            Else
                                                SerKind = eSeriesKind.Bar
                                            End If
                                        End If
                                        With .SerThm(.SerThm.GetUpperBound(0))
                                            .SeriesKind = SerKind
                                            .NameWithFields = itm(1).Trim
                                            .Units = itm(2).Trim
                                            If IsNumeric(itm(3).Trim) Then .SeriesType = Convert.ToInt32(itm(3).Trim)
                                            ' In the old format the fifth field is the Y axis for
                                            ' column series and the theme string for theme series.
                                            If SerKind = eSeriesKind.oldColumnID Or SerKind = eSeriesKind.Cluster Then
                                                If IsNumeric(itm(4).Trim) Then .YAxisID = Convert.ToInt32(itm(4).Trim)
                                                .ThemeString = ""
                                            Else
                                                .YAxisID = -1
                                                .ThemeString = itm(4).Trim
                                            End If
                                            .YColName = itm(5).Trim
                                            .YColID = LookupColumnID(.YColName, Graph(curGraphID).AppTypeID)
                                            .Color = itm(6).Trim
                                            .LineType = itm(7).Trim
                                            If IsNumeric(itm(8).Trim) Then .ShapeType = Convert.ToInt32(itm(8).Trim)
                                            .ShapeFillColor = itm(9).Trim
                                            .ShapeOutColor = itm(10).Trim
                                            If IsNumeric(itm(11).Trim) Then .ShapeSize = Convert.ToInt32(itm(11).Trim)
                                        End With
                                    ElseIf SerKind <> eSeriesKind.none Then
                                        ReDim Preserve .SerThm(.SerThm.GetUpperBound(0) + 1)
                                        .SerThm(.SerThm.GetUpperBound(0)) = New clsSerThm
                                        With .SerThm(.SerThm.GetUpperBound(0))
                                            .SeriesKind = SerKind
                                            .NameWithFields = itm(1).Trim
                                            If IsNumeric(itm(2).Trim) Then .SeriesType = Convert.ToInt32(itm(2).Trim)
                                            .Units = itm(3).Trim
                                            .YColName = itm(4).Trim
                                            .YColID = LookupColumnID(.YColName, Graph(curGraphID).AppTypeID)
                                            If IsNumeric(itm(5).Trim) Then .YAxisID = Convert.ToInt32(itm(5).Trim)
                                            .ThemeColName = itm(6).Trim
                                            ' LookupGraphIDs at the end recomputes ThemeColID from
                                            ' ThemeColName, setting -1 when the name is empty.
                                            .ThemeColID = LookupColumnID(.ThemeColName, Graph(curGraphID).AppTypeID)
                                            .ThemeString = itm(7).Trim
                                            .Color = itm(8).Trim
                                            .LineType = itm(9).Trim
                                            If IsNumeric(itm(10).Trim) Then .ShapeType = Convert.ToInt32(itm(10).Trim)
                                            .ShapeFillColor = itm(11).Trim
                                            .ShapeOutColor = itm(12).Trim
                                            If IsNumeric(itm(13).Trim) Then .ShapeSize = Convert.ToInt32(itm(13).Trim)
                                        End With
                                    End If
                                Case eFileTopic.grpHeadFoot
                                    errmsg &= "*HEADER - not implemented: " & t & nl
                                Case eFileTopic.grpNotes
                                    errmsg &= "*FOOTER - not implemented: " & t & nl

                                Case eFileTopic.grpAxis 'eScaleMode
                                    With .Axes(curAxisID)
                                        Select Case itm(0)
                                            Case "ID"
                                                ' A wrong ID only shows a message. The lines still
                                                ' go to the axis opened by the current *Axis
                                                ' section.
                                                If curAxisID <> Convert.ToInt32(itm(1).Trim) Then MessageBox.Show("Error Axis is wrong order!")
                                            Case "Scale"
                                                If IsNumeric(itm(1).Trim) Then .AxisSize = Convert.ToInt32(itm(1).Trim)
                                                .ScaleColour = itm(2).Trim
                                                .ScaleFont = itm(3).Trim
                                                .ScaleFormat = itm(4).Trim
                                                If IsNumeric(itm(5).Trim) Then .ScaleDivisorUser = Convert.ToSingle(itm(5).Trim)

                                            Case "TitleFont"
                                                .TitleColour = itm(1).Trim
                                                .TitleFont = itm(2).Trim
                                            Case "Title"
                                                .TitleText = itm(1).Replace("|", nl).Replace("{tab}", tab)
                                            Case "TitleSize"
                                                If IsNumeric(itm(1).Trim) Then
                                                    .TitleSize = Convert.ToInt32(itm(1))
                                                End If
                                            Case "Tick"
                                                If IsNumeric(itm(1).Trim) Then .TicSizeLeft = Convert.ToInt32(itm(1).Trim)
                                                If IsNumeric(itm(2).Trim) Then .TicSizeRight = Convert.ToInt32(itm(2).Trim)
                                                .TicColour = itm(3).Trim
                                                .TicLineType = itm(4).Trim
                                            Case "TickMinor"
                                                If IsNumeric(itm(1).Trim) Then .TicMinor = Convert.ToInt32(itm(1).Trim)
                                                If IsNumeric(itm(2).Trim) Then .TicMinorSizeLeft = Convert.ToInt32(itm(2).Trim)
                                                If IsNumeric(itm(3).Trim) Then .TicMinorSizeRight = Convert.ToInt32(itm(3).Trim)
                                                .TicMinorColour = itm(4).Trim
                                                .TicMinorLineType = itm(5).Trim
                                            Case "Override"
                                                ' CType turns the numeric text into the enum. The
                                                ' three values after it are converted without an
                                                ' IsNumeric check, so an Override line needs numeric
                                                ' min, max and inc.
                                                If IsNumeric(itm(1).Trim) Then .eOverrideScale = CType(itm(1).Trim, eScaleMode)
                                                .min = Convert.ToSingle(itm(2).Trim)
                                                .max = Convert.ToSingle(itm(3).Trim)
                                                .inc = Convert.ToSingle(itm(4).Trim)
                                                If IsNumeric(itm(5).Trim) = True Then .LockXAxis = Convert.ToInt32(itm(5).Trim)
                                            Case "Grid"
                                                If IsNumeric(itm(1).Trim) Then .GridOn = Convert.ToInt32(itm(1).Trim)
                                                .GridColour = itm(2).Trim
                                                .GridLineType = itm(3).Trim
                                            Case Else
                                                errmsg &= "*AXIS - Subitem not found: " & t & nl
                                        End Select
                                    End With
                                Case Else
                            End Select
                        End With
                End Select
            End If
        Next i

        If errmsg <> "" Then
            MessageBox.Show("The following errors occured opening the Graph: " & nl & fullPath & nl & nl & errmsg, "Error Opening Graph", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Names are resolved against the style tables already loaded. Names found in no table
        ' become entry 0.
        LookupGraphIDs(curGraphID)
        Return curGraphID
    End Function

    ''' <summary>
    ''' Appends an empty graph of the given AppType with three unfilled axis slots, which
    ''' SetGraphDefaults fills, and returns its index. When curAppID is -1, nothing is added and the
    ''' function returns its default of 0.
    ''' </summary>
    Friend Function NewGraph(ByVal ViewColStr As String, ByVal curAppID As Integer) As Integer
        If curAppID <> -1 Then
            ReDim Preserve Graph(Graph.GetUpperBound(0) + 1)
            Dim curGraphID As Integer = Graph.GetUpperBound(0)
            Graph(curGraphID) = New clsGraph

            With Graph(curGraphID)
                ReDim .HeadFoot(-1)
                ReDim .SerThm(-1)
                ReDim .Axes(2)
                .Path = ""
                .FileName = ""
                .Name = ""
                .ViewName = ""
                .ViewColStr = ViewColStr

                .AppType = AppInfo(curAppID).AppType
                .AppTypeID = curAppID
                .SavedOn = Now()

            End With
            NewGraph = curGraphID
        End If
    End Function

#Region "Draw Objects in Listbox"
    ''' <summary>
    ''' Owner-draw handler: e.Index is used directly as an index into Fonts, so the list must hold
    ''' the fonts in table order. It draws "ABCD" in the font inside a 50-pixel box, then the name
    ''' in the list's own font.
    ''' </summary>
    Friend Sub DrawItemFont(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        If e.Index <> -1 Then
            With Fonts(e.Index)
                Dim myBrush As Brush
                If Convert.ToBoolean(e.State And DrawItemState.Selected) = True Then
                    myBrush = Brushes.White
                Else
                    myBrush = Brushes.Black
                End If
                'Draw Text
                e.Graphics.DrawString("ABCD", .fnt, myBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, 50, e.Bounds.Height))
                e.Graphics.DrawString(.name, e.Font, myBrush, New RectangleF(e.Bounds.X + DefaultRowInc, e.Bounds.Y + 5, e.Bounds.Width, e.Bounds.Height))

                e.DrawFocusRectangle()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws a 47-pixel swatch of the colour with a border, then its name from 50 pixels in.
    ''' e.Index indexes Colours, so list order must match the table.
    ''' </summary>
    Friend Sub DrawItemColour(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        If e.Index <> -1 Then
            With Colours(e.Index)
                Dim myBrush As Brush
                Dim myPen As Pen
                If Convert.ToBoolean(e.State And DrawItemState.Selected) = True Then
                    myPen = Pens.White
                    myBrush = Brushes.White
                Else
                    myPen = Pens.Black
                    myBrush = Brushes.Black
                End If

                Dim rectColour As New Rectangle(e.Bounds.X + 1, e.Bounds.Y + 1, 47, e.Bounds.Height - 3)
                e.Graphics.FillRectangle(New SolidBrush(.colour), rectColour)
                e.Graphics.DrawRectangle(myPen, rectColour)
                e.Graphics.DrawString(.name, e.Font, myBrush, New RectangleF(e.Bounds.X + DefaultRowInc, e.Bounds.Y, e.Bounds.Width - DefaultRowInc, e.Bounds.Height))
                e.DrawFocusRectangle()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws a sample line for the style using its DashStyle and Thickness \ 10 as width, then its
    ''' name. As with the other handlers, e.Index indexes LineStyle directly.
    ''' </summary>
    Friend Sub DrawItemLineStyle(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim myBrush As Brush
        Dim myPen As New Pen(Color.Black)
        e.DrawBackground()
        If e.Index <> -1 Then
            With LineStyle(e.Index)

                If Convert.ToBoolean(e.State And DrawItemState.Selected) = True Then
                    myBrush = Brushes.White
                Else
                    myBrush = Brushes.Black
                End If

                Dim rectLine As New Rectangle(e.Bounds.X + 1, e.Bounds.Y + 1, 47, e.Bounds.Height - 3)
                Dim linePos As Single = CSng(e.Bounds.Y + e.Bounds.Height / 2)
                ' Integer division: a thickness of 30 gives a 3-pixel pen.
                myPen.Width = .Thickness \ 10
                myPen.DashStyle = .LineTypeID
                e.Graphics.DrawLine(myPen, e.Bounds.X + 1, linePos, 47, linePos)
                e.Graphics.DrawString(.name, e.Font, myBrush, New RectangleF(e.Bounds.X + DefaultRowInc, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                e.DrawFocusRectangle()
                myPen.Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds the outline points of a marker centred on (0, 0) into pnt. The outline and filled
    ''' bits are removed first, so ShapeType 7 gives the circle case. Circle, plus, x and font have
    ''' no case here and leave pnt as passed in.
    ''' </summary>
    Friend Sub MakeShape(ByVal radius As Single, ByVal ShapeID As eShape, ByRef pnt() As PointF)
        Dim id As eShape = ShapeID ' setting corect options
        ' Subtracting works only because the flag is known to be set. For example, 11 - 1 - 2
        ' leaves 8, a square.
        If (id And eShape.outline) = eShape.outline Then id -= eShape.outline
        If (id And eShape.filled) = eShape.filled Then id -= eShape.filled
        Select Case id

            Case eShape.square
                ReDim pnt(3)
                pnt(0).X = 0 - radius
                pnt(1).X = 0 + radius
                pnt(2).X = 0 + radius
                pnt(3).X = 0 - radius
                pnt(0).Y = 0 + radius
                pnt(1).Y = 0 + radius
                pnt(2).Y = 0 - radius
                pnt(3).Y = 0 - radius
            Case eShape.diamond
                ReDim pnt(3)
                pnt(0).X = 0
                pnt(1).X = 0 + radius
                pnt(2).X = 0
                pnt(3).X = 0 - radius
                pnt(0).Y = 0 + radius
                pnt(1).Y = 0
                pnt(2).Y = 0 - radius
                pnt(3).Y = 0
            Case eShape.triangle
                ReDim pnt(2)
                pnt(0).X = 0
                pnt(1).X = 0 + radius
                pnt(2).X = 0 - radius
                pnt(0).Y = 0 - radius
                pnt(1).Y = 0 + radius
                pnt(2).Y = 0 + radius
            ' Stars are walked edge by edge from the origin, each edge radius long. After odd
            ' steps the heading turns by startangle and after even steps by moveangle. Points are
            ' then shifted so their mean is at zero. A five-point star has ten vertices and starts
            ' heading at 90 - 36/2 = 72 degrees, so the first point is about (0.951r, 0.309r).
            Case eShape.star4, eShape.star5, eShape.star6, eShape.star8

                Dim points As Integer
                Dim startangle As Single
                Dim moveangle As Single

                Select Case id
                    Case eShape.star4
                        points = 4
                        startangle = 40
                        moveangle = 130
                    Case eShape.star5
                        points = 5
                        startangle = 36
                        moveangle = 108
                    Case eShape.star6
                        points = 6
                        startangle = 60
                        moveangle = 120
                    Case eShape.star8
                        points = 8
                        startangle = 95
                        moveangle = 140
                End Select
                ReDim pnt(points * 2 - 1)
                ' Calculate positions
                pnt(0).X = 0
                pnt(0).Y = 0
                Dim angle As Single
                angle = 90.0! - startangle / 2
                For i As Integer = 1 To pnt.GetUpperBound(0)
                    pnt(i).X = pnt(i - 1).X + Convert.ToSingle(Math.Sin(angle / 180 * Math.PI) * radius)
                    pnt(i).Y = pnt(i - 1).Y + Convert.ToSingle(Math.Cos(angle / 180 * Math.PI) * radius)
                    If (i Mod 2) = 1 Then
                        angle -= startangle
                    Else
                        angle += moveangle
                    End If
                Next i

                ' Center on zero
                Dim cx As Single = 0
                Dim cy As Single = 0
                For i As Integer = 0 To pnt.GetUpperBound(0)
                    cx += pnt(i).X
                    cy += pnt(i).Y
                Next i
                cx /= pnt.Length
                cy /= pnt.Length
                For i As Integer = 0 To pnt.GetUpperBound(0)
                    pnt(i).X -= cx
                    pnt(i).Y -= cy
                Next i
        End Select


    End Sub

#End Region

    ''' <summary>
    ''' Lets the user choose the theme values of the graph's default theme column. Series that are
    ''' not themes, Clusters in bar graphs and series without a theme column otherwise, are set
    ''' aside and kept. On OK, the theme series are rebuilt from the chosen strings and placed on
    ''' axes. Unused Y axes are removed even when the dialog is cancelled.
    ''' </summary>
    Friend Sub SelectThemeRow(ByVal glbGraph As clsGraph)
        If glbGraph.defThemeColID <> -1 Then ' had to add iff to prevent frmColumn from loading when user has no data sources available.
            'Select Column
            Dim frmCol As New frmColumns
            frmCol.colGraph = glbGraph
            frmCol.SelMode = eSelMode.theme
            frmCol.chkSort.Checked = False
            frmCol.cmbGroup.Visible = False
            frmCol.lblGroup.Visible = False
            frmCol.chkSort.Visible = False
            frmCol.Text = "Add or Remove Themes"
            frmCol.lblSelected.Text = "Selected Themes: (" & glbGraph.defThemeColname & ")"
            frmCol.lblUnSelected.Text = "Themes: (" & glbGraph.defThemeColname & ")"
            'copy columns that can be reused while others are rmeoved
            Dim tmpSerThm() As clsSerThm = {}
            If glbGraph.GraphType = eGraphType.BarSeries Then
                For i As Integer = 0 To glbGraph.SerThm.GetUpperBound(0)
                    If glbGraph.SerThm(i).SeriesKind = eSeriesKind.Cluster Then
                        ReDim Preserve tmpSerThm(tmpSerThm.GetUpperBound(0) + 1)
                        tmpSerThm(tmpSerThm.GetUpperBound(0)) = glbGraph.SerThm(i)
                    ElseIf glbGraph.SerThm(i).SeriesKind = eSeriesKind.Bar Then
                        frmCol.lstSelected.Items.Add(glbGraph.SerThm(i).ThemeString)
                    End If
                Next i
            Else
                For i As Integer = 0 To glbGraph.SerThm.GetUpperBound(0)
                    If glbGraph.SerThm(i).ThemeColID = -1 Then
                        ReDim Preserve tmpSerThm(tmpSerThm.GetUpperBound(0) + 1)
                        tmpSerThm(tmpSerThm.GetUpperBound(0)) = glbGraph.SerThm(i)
                    Else
                        frmCol.lstSelected.Items.Add(glbGraph.SerThm(i).ThemeString)
                    End If
                Next i
            End If
            frmCol.showTheme()

            If frmCol.ShowDialog = Windows.Forms.DialogResult.OK Then 'display screen
                Graph(glbGraphID).NewThemeWordsAdded = False
                ' Only Series-kind entries with the same theme string are reused with their
                ' settings. Bar entries in bar graphs are rebuilt by AddTheme, with colour and
                ' marker set by their new position i.
                Dim tmpSerThm1(frmCol.lstSelected.Items.Count - 1) As clsSerThm
                For i As Integer = 0 To frmCol.lstSelected.Items.Count - 1
                    Dim exists As Integer = -1
                    For i2 As Integer = 0 To glbGraph.SerThm.GetUpperBound(0)
                        If glbGraph.SerThm(i2).SeriesKind = eSeriesKind.Series AndAlso glbGraph.SerThm(i2).ThemeString = frmCol.lstSelected.Items(i).ToString Then
                            exists = i2
                            Exit For
                        End If
                    Next i2
                    If exists >= 0 Then
                        tmpSerThm1(i) = glbGraph.SerThm(exists)
                    Else
                        tmpSerThm1(i) = New clsSerThm
                        AddTheme(tmpSerThm1(i), glbGraph.GraphType, glbGraph.AppTypeID, glbGraph.defThemeColID, glbGraph.defYAxisColID, i)
                        tmpSerThm1(i).ThemeString = frmCol.lstSelected.Items(i).ToString
                    End If
                Next i
                Dim tmpid As Integer = -1
                ' The final array is the kept series first, then the chosen themes in list order.
                ' For example, two kept and three chosen give bound 4.
                ReDim Preserve glbGraph.SerThm(tmpSerThm.GetUpperBound(0) + frmCol.lstSelected.Items.Count)
                For i As Integer = 0 To tmpSerThm.GetUpperBound(0)
                    tmpid += 1
                    glbGraph.SerThm(tmpid) = tmpSerThm(i)
                Next i
                For i As Integer = 0 To frmCol.lstSelected.Items.Count - 1
                    tmpid += 1
                    glbGraph.SerThm(tmpid) = tmpSerThm1(i)
                Next i
                SetYAxis(glbGraph)
            End If
            RemoveUnusedYAxis(glbGraph)
            frmCol.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Lets the user choose the Y columns shown as series. Only Series-kind entries appear in the
    ''' list, and bars, clusters and themes are kept aside. On OK, a chosen column that already has
    ''' a series keeps it, and new columns get AddTheme defaults.
    ''' </summary>
    Friend Sub SelectSeries(ByVal glbGraph As clsGraph)
        'Select Column
        Dim frmCol As New frmColumns
        frmCol.SelMode = eSelMode.column
        frmCol.colGraph = glbGraph
        'copy columns that can be reused while others are rmeoved
        Dim tmpSerThm(-1) As clsSerThm
        For i As Integer = 0 To glbGraph.SerThm.GetUpperBound(0)
            With glbGraph.SerThm(i)
                If .SeriesKind = eSeriesKind.Series Then
                    frmCol.lstSelected.Items.Add(AppInfo(glbGraph.AppTypeID).Col(.YColID))
                Else
                    ReDim Preserve tmpSerThm(tmpSerThm.GetUpperBound(0) + 1)
                    tmpSerThm(tmpSerThm.GetUpperBound(0)) = glbGraph.SerThm(i)
                End If
            End With
        Next i
        frmCol.cmbGroup.DataSource = AppInfo(glbGraph.AppTypeID).ColGroup
        If frmCol.ShowDialog = Windows.Forms.DialogResult.OK Then 'display screen
            Dim tmpSerThm1(frmCol.lstSelected.Items.Count - 1) As clsSerThm
            For i As Integer = 0 To frmCol.lstSelected.Items.Count - 1
                Dim exists As Integer = -1
                Dim glbColSel As typCol = DirectCast(frmCol.lstSelected.Items(i), typCol)
                ' Series hold the column's position in AppInfo, which can differ from its id.
                Dim colID As Integer = LookupColumnID(glbColSel.name, glbGraph.AppTypeID)
                For i2 As Integer = 0 To glbGraph.SerThm.GetUpperBound(0)
                    If glbGraph.SerThm(i2).SeriesKind = eSeriesKind.Series AndAlso glbGraph.SerThm(i2).YColID = colID Then
                        exists = i2
                        Exit For
                    End If
                Next i2
                If exists >= 0 Then
                    tmpSerThm1(i) = glbGraph.SerThm(exists)
                Else
                    tmpSerThm1(i) = New clsSerThm
                    AddTheme(tmpSerThm1(i), glbGraph.GraphType, glbGraph.AppTypeID, -1, colID, i)
                End If
            Next i
            Dim tmpid As Integer = -1
            ReDim glbGraph.SerThm(frmCol.lstSelected.Items.Count - 1)
            For i As Integer = 0 To frmCol.lstSelected.Items.Count - 1
                tmpid += 1
                glbGraph.SerThm(tmpid) = tmpSerThm1(i)
            Next
            ' Only the column series are placed here, since the kept series are appended
            ' afterwards. The new bound is (n - 1) + (k - 1) + 1 for n chosen and k kept.
            SetYAxis(glbGraph)
            ReDim Preserve glbGraph.SerThm(glbGraph.SerThm.GetUpperBound(0) + tmpSerThm.GetUpperBound(0) + 1)
            For i As Integer = 0 To tmpSerThm.GetUpperBound(0)
                tmpid += 1
                glbGraph.SerThm(tmpid) = tmpSerThm(i)
            Next

            If glbGraph.SerThm.GetUpperBound(0) > -1 Then
                'permanently remove auto select
                glbGraph.PromptForFields = False
            End If
        End If
        RemoveUnusedYAxis(glbGraph)
        frmCol.Dispose()
    End Sub

    ''' <summary>
    ''' Removes Y axes whose calcUnits is "*" and moves later axes down. Each axis title's "[Yi"
    ''' placeholders are renumbered, and each series' YAxisID is remapped. SetYAxis or CalcUnits
    ''' must have updated calcUnits first. The X axis, index 0, is never removed.
    ''' </summary>
    Friend Sub RemoveUnusedYAxis(ByVal glbGraph As clsGraph)
        Dim adjUsage As Integer = 0
        Dim adjID(glbGraph.Axes.GetUpperBound(0)) As Integer
        ' adjID maps old axis index to new, or -1 when removed. For X, Y1 "mm", Y2 "*", Y3 "kg":
        ' Y3 moves to slot 2, "[Y3Series]" becomes "[Y2Series]" and a series on YAxisID 2 becomes
        ' 1.
        For i As Integer = 1 To glbGraph.Axes.GetUpperBound(0)
            If glbGraph.Axes(i).calcUnits = "*" Then
                adjID(i) = -1
                adjUsage += 1
            Else
                adjID(i) = i - adjUsage
                If adjUsage > 0 Then
                    glbGraph.Axes(i - adjUsage) = glbGraph.Axes(i)
                    glbGraph.Axes(i - adjUsage).TitleText = glbGraph.Axes(i - adjUsage).TitleText.Replace("[Y" & i.ToString, "[Y" & (i - adjUsage).ToString)
                End If
            End If
        Next i
        If adjUsage > 0 Then ReDim Preserve glbGraph.Axes(glbGraph.Axes.GetUpperBound(0) - adjUsage)

        For i As Integer = 0 To glbGraph.SerThm.GetUpperBound(0)
            ' adjID(0) stays 0, so a series with YAxisID -1 maps to adjID(0) - 1 and stays -1.
            glbGraph.SerThm(i).YAxisID = adjID(glbGraph.SerThm(i).YAxisID + 1) - 1
        Next
    End Sub


    ''' <summary>
    ''' Reads a text file into cTextFile.DataRows, opening it with shared read-write access so a
    ''' file held by another program can still be read. A line holding only Ctrl-Z ends the read and
    ''' is not kept. The function returns False only through the SkipIfOpen path.
    ''' </summary>
    Friend Function LoadTxtFile(ByVal filename As String, ByVal SkipIfOpen As Boolean) As Boolean
        Dim i As Integer = filename.LastIndexOfAny({"\"c, "/"c})
        Dim Name As String = filename.Substring(i + 1)
        Dim Path As String = filename.Substring(0, i + 1)

        Dim limit As DateTime = Now().AddSeconds(1)
        Dim DataLinesRead As Integer
        If IO.File.Exists(filename) = True Then
            Do
                Try
                    Dim fs1 As New IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    Dim tr1 As New IO.StreamReader(fs1)
                    cTextFile.Path = Path
                    cTextFile.File = Name
                    cTextFile.FromClipboard = False
                    ReDim cTextFile.DataRows(-1)
                    DataLinesRead = -1
                    While Not tr1.EndOfStream
                        DataLinesRead += 1
                        If DataLinesRead > cTextFile.DataRows.GetUpperBound(0) Then
                            ' Capacity grows 500 rows at a time. The ReDim after the loop trims it
                            ' to the lines read, and an empty file gives bound -1.
                            ReDim Preserve cTextFile.DataRows(cTextFile.DataRows.GetUpperBound(0) + 500)
                        End If
                        cTextFile.DataRows(DataLinesRead) = tr1.ReadLine
                        If cTextFile.DataRows(DataLinesRead) = ChrW(26) Then ' End of File
                            DataLinesRead -= 1
                            Exit While
                        End If
                    End While
                    ReDim Preserve cTextFile.DataRows(DataLinesRead)
                    tr1.Close()
                    fs1.Close()
                    tr1.Dispose()
                    fs1.Dispose()
                    SaveImportPath(Path) 'Saves the last search path
                    Exit Do
                Catch ex As IO.IOException
                    ' With SkipIfOpen, the first I/O error clears the rows and gives up at once.
                    If SkipIfOpen = True Then
                        ReDim cTextFile.DataRows(-1)
                        Return (False)
                    End If

                    ' For one second after the call began, failures are retried immediately while
                    ' DoEvents keeps the window responsive. After that, each failure asks the user
                    ' to retry, and Cancel leaves the loop with whatever rows were read.
                    If System.DateTime.Compare(Now(), limit) <= 0 Then
                        Application.DoEvents()
                    Else
                        If MessageBox.Show("ImportData: " & ex.Message & nl & nl & "If your file is open in Excel then close it and press 'Retry'.", "Import Data Error", MessageBoxButtons.RetryCancel, MessageBoxIcon.Stop) <> Windows.Forms.DialogResult.Retry Then
                            Exit Do
                        End If
                    End If
                End Try
            Loop
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Returns the AppInfo index for an import template's name, adding an entry when none exists.
    ''' Columns are numbered 0 to n in template order with no header. A single group named "All"
    ''' covers them all, and each gets a fresh lookup so AddValue types it from its first value.
    ''' Nothing gives -1.
    ''' </summary>
    Friend Function GetAppType(ByVal cT As clsTextTemplate) As Integer
        GetAppType = -1
        If Not cT Is Nothing Then
            'does cTemplate.TemplateName exist in AppInfo()
            For i As Integer = 0 To AppInfo.GetUpperBound(0)
                If AppInfo(i).AppType = cT.TemplateName Then
                    Return (i)
                End If
            Next i
            'Apptype does  NOT exist
            'We add it to the AppInfo and add the columns to the Appinfo
            GetAppType = AppInfo.GetUpperBound(0) + 1
            ReDim Preserve AppInfo(GetAppType)
            AppInfo(GetAppType) = New typAppInfo
            With AppInfo(GetAppType)
                .AppType = cT.TemplateName
                ReDim .Col(cT.cColumns.GetUpperBound(0))
                For j As Integer = 0 To .Col.GetUpperBound(0)
                    .Col(j).desc = cT.cColumns(j).Name
                    .Col(j).headerID = -1
                    .Col(j).id = j
                    .Col(j).name = cT.cColumns(j).Name
                    .Col(j).units = cT.cColumns(j).Units
                    .Col(j).width = cT.cColumns(j).numbChar
                    .Col(j).decPlaces = cT.cColumns(j).decimals
                Next
                'generate ColGroup
                ReDim .ColGroup(0)
                ' For example, four columns give Range "0-3" and ColID {0, 1, 2, 3}, the same as
                ' LoadColumns would expand from that range.
                AppInfo(GetAppType).ColGroup(0).Range = "0-" & .Col.GetUpperBound(0).ToString
                AppInfo(GetAppType).ColGroup(0).name = "All"
                AppInfo(GetAppType).ColGroup(0).Sorted = True
                AppInfo(GetAppType).ColGroup(0).useTIPSYCustomColumns = False
                ReDim AppInfo(GetAppType).ColGroup(0).ColID(.Col.GetUpperBound(0))
                For i As Integer = 0 To .Col.GetUpperBound(0)
                    AppInfo(GetAppType).ColGroup(0).ColID(i) = i
                Next

                'Prepare Lookups
                ReDim .Lookup(.Col.GetUpperBound(0))
                For j As Integer = 0 To .Lookup.GetUpperBound(0)
                    ReDim .Lookup(j).Words(-1)
                    ReDim .Lookup(j).Count(-1)
                Next j
                .Units = eUnits.Metric
            End With ' AppInfo(GetAppType)
        End If

    End Function

    ''' <summary>
    ''' Builds or refreshes a data source from the file LoadTxtFile read, using its import template.
    ''' An entry with the same monitor, file and folder, compared case-insensitively, is reused, and
    ''' two absent monitors count as the same. Every column is cut out of each row by the template's
    ''' fixed character positions.
    ''' </summary>
    Friend Function ImportFile(ByVal curMonitor As Plotsy.clsMonitor, ByVal lstDS As ListBox) As clsDataSource
        Dim cTypeID As Integer = GetAppType(cTextFile.cTemplate)

        ''Add a dataset to the material list 
        Dim newDataSource As clsDataSource = Nothing
        For i As Integer = 0 To lstDS.Items.Count - 1
            With DirectCast(lstDS.Items(i), clsDataSource)
                If .cMonitor Is curMonitor AndAlso
                    String.Compare(.Filename, cTextFile.File, True) = 0 AndAlso
                    String.Compare(.Path, cTextFile.Path, True) = 0 Then
                    newDataSource = DirectCast(lstDS.Items(i), clsDataSource)
                    Exit For
                End If
            End With
        Next i
        If newDataSource Is Nothing Then
            newDataSource = New clsDataSource
            lstDS.Items.Add(newDataSource)
        End If

        With newDataSource
            ReDim .RunInfo(-1)
            ReDim .ViewColumns(-1)
            .ViewTitle = ""
            .ViewColStr = ""
            .curGraphTemplateID = -1
            .GraphXAxisColID = -1
            .GraphThemeColID = -1
            .LastWriteTime = IO.File.GetLastWriteTime(cTextFile.Path & cTextFile.File)
            .Updated = True

            .Path = cTextFile.Path
            .Filename = cTextFile.File
            .cMonitor = curMonitor
            .AppTypeID = cTypeID
            .AppType = AppInfo(.AppTypeID).AppType

            Dim RowFirst As Integer = -1
            ' For TASS files, data starts on the line after the first line beginning with "---",
            ' or not at all when there is none. The header is the non-blank lines from the top,
            ' stopping at the first blank line after text.
            If cTextFile.cTemplate.eDel = eDelim.TASS Then
                RowFirst = -1
                For i As Integer = 0 To cTextFile.DataRows.GetUpperBound(0)
                    If cTextFile.DataRows(i).StartsWith("---") Then
                        RowFirst = i + 1
                        Exit For
                    End If
                Next i
                .Header = ""
                For i As Integer = 0 To RowFirst
                    If cTextFile.DataRows(i) <> "" Then
                        .Header &= cTextFile.DataRows(i) & vbCrLf
                    ElseIf .Header <> "" Then
                        Exit For
                    End If
                Next i
            Else
                RowFirst = cTextFile.cTemplate.RowFirst
            End If
            ' With no first row, no arrays are allocated and no cells are added.
            If RowFirst <> -1 Then
                .ColAmt = cTextFile.cTemplate.cColumns.GetUpperBound(0)
                ReDim .ColImported(.ColAmt)
                ReDim .ColOrder(.ColAmt)
                For i2 As Integer = 0 To .ColImported.GetUpperBound(0)
                    .ColImported(i2) = 0
                    .ColOrder(i2) = i2
                Next i2
                .RowAmt = cTextFile.DataRows.GetUpperBound(0) - RowFirst
                If .RowAmt > -1 Then
                    ReDim .Data(.ColAmt, .RowAmt)
                    Dim pos As Integer, numb As Integer
                    ' Got all source data - now adding import data
                    For i As Integer = RowFirst To cTextFile.DataRows.GetUpperBound(0)
                        ' RowAmt is set to each row's index before AddValue, which writes into row
                        ' .RowAmt.
                        .RowAmt = i - RowFirst
                        Dim rowlen As Integer = cTextFile.DataRows(i).Length
                        For i2 As Integer = 0 To .ColImported.GetUpperBound(0)
                            pos = cTextFile.cTemplate.cColumns(i2).firstChar
                            numb = cTextFile.cTemplate.cColumns(i2).numbChar
                            ' A cell that fits is cut whole. One that starts inside the line but
                            ' runs past its end is cut to the end, and one that starts past the
                            ' end is skipped and keeps 0. For example, firstChar 10 and width 5 on
                            ' a 12-character row give two characters.
                            If pos + numb <= rowlen Then
                                AddValue(newDataSource, i2, cTextFile.DataRows(i).Substring(pos, cTextFile.cTemplate.cColumns(i2).numbChar))
                            ElseIf pos + 1 <= rowlen Then
                                AddValue(newDataSource, i2, cTextFile.DataRows(i).Substring(pos))
                            End If
                        Next i2
                    Next i
                End If

            End If

        End With
        Return (newDataSource)
    End Function

    ''' <summary>
    ''' Stores the folder in pathImport and in the registry, so rgkPlotsy must be open.
    ''' </summary>
    Friend Sub SaveImportPath(ByVal path As String)
        pathImport = path
        rgkPlotsy.SetValue("ImportPath", pathImport)
    End Sub


    ''' <summary>
    ''' Sizes and positions the visible panes inside picMain with 5-pixel margins, halving the space
    ''' for split modes. CL.scale is set to the larger of the page-units-per-pixel ratios, so the
    ''' whole page, or the graph area when GraphOnly, fits. Overlay and xUpDown are laid out like
    ''' Full.
    ''' </summary>
    Friend Sub SetupScreen()


        Const em As Integer = 5 'extra margin
        Dim DisplayAreaWd As Integer = frmPLOTSY.picMain.Width  'width of form on screen
        Dim DisplayAreaHT As Integer = frmPLOTSY.picMain.Height  'hright of form on screen
        Dim scrwd As Single = DisplayAreaWd - em - em
        Dim scrht As Single = DisplayAreaHT - em - em

        'adjust for print preview mode   - divide width by 2 & height by 2 for screen
        Select Case curDisplayMode
            Case eDisplayMode.Horizontal
                scrht = (scrht - em) / 2
            Case eDisplayMode.Vertical
                scrwd = (scrwd - em) / 2
            Case eDisplayMode.Four
                scrwd = (scrwd - em) / 2
                scrht = (scrht - em) / 2
        End Select

        'set display
        pc(0).Visible = True
        pc(1).Visible = True
        pc(2).Visible = True
        pc(3).Visible = True
        If Not curDisplayMode = eDisplayMode.Horizontal And _
                Not curDisplayMode = eDisplayMode.Vertical And _
                Not curDisplayMode = eDisplayMode.Four Then pc(1).Visible = False
        If Not curDisplayMode = eDisplayMode.Four Then
            pc(2).Visible = False
            pc(3).Visible = False
        End If

        If CL.GraphOnly Then
            'set the paper to the same ratio of the graph (for easy copy & paste to excel, word, etc)
            If CL.grp.wd / scrwd > CL.grp.ht / scrht Then
                CL.scale = CL.grp.wd / scrwd
            Else
                CL.scale = CL.grp.ht / scrht
            End If
            ' In GraphOnly mode the pane takes the graph's proportions and the graph moves to the
            ' origin, so it fills the pane alone.
            pc(0).Width = CL.grp.wd / CL.scale
            pc(0).Height = CL.grp.ht / CL.scale
            CL.grp.x = 0
            CL.grp.y = 0
        Else

            'Get the paper ratio which fits best on the screen
            If CL.paperWd / scrwd > CL.paperHT / scrht Then
                CL.scale = CL.paperWd / scrwd
            Else
                CL.scale = CL.paperHT / scrht
            End If
            pc(0).Width = CL.paperWd / CL.scale
            pc(0).Height = CL.paperHT / CL.scale
        End If

        CL.txtscl = 10 'txt is for paper size 10 times larger than screen size (...to increase resolution when printing, not scaling)
        Select Case curDisplayMode
            Case eDisplayMode.Horizontal
                pc(0).Left = (DisplayAreaWd - pc(0).Width) \ 2
                ' Horizontal stacks two equal panes with a margin between them, Vertical puts them
                ' side by side, and Four makes a two-by-two grid. pc(1) to pc(3) copy the size of
                ' pc(0).
                pc(0).Top = (DisplayAreaHT - pc(0).Height - pc(0).Height - em) \ 2
                pc(1).Left = pc(0).Left
                pc(1).Top = (DisplayAreaHT + em) \ 2
                pc(1).Width = pc(0).Width
                pc(1).Height = pc(0).Height
            Case eDisplayMode.Vertical
                pc(0).Left = (DisplayAreaWd - pc(0).Width - pc(0).Width - em) \ 2
                pc(0).Top = (DisplayAreaHT - pc(0).Height) \ 2
                pc(1).Left = (DisplayAreaWd + em) \ 2
                pc(1).Top = pc(0).Top
                pc(1).Width = pc(0).Width
                pc(1).Height = pc(0).Height
            Case eDisplayMode.Four
                pc(0).Left = (DisplayAreaWd - pc(0).Width - pc(0).Width - em) \ 2
                pc(0).Top = (DisplayAreaHT - pc(0).Height - pc(0).Height - em) \ 2
                pc(1).Left = (DisplayAreaWd + em) \ 2
                pc(1).Top = pc(0).Top
                pc(1).Width = pc(0).Width
                pc(1).Height = pc(0).Height
                pc(2).Left = pc(0).Left
                pc(2).Top = (DisplayAreaHT + em) \ 2
                pc(2).Width = pc(0).Width
                pc(2).Height = pc(0).Height
                pc(3).Left = pc(1).Left
                pc(3).Top = pc(2).Top
                pc(3).Width = pc(0).Width
                pc(3).Height = pc(0).Height
            Case Else
                pc(0).Left = (DisplayAreaWd - pc(0).Width) \ 2
                pc(0).Top = (DisplayAreaHT - pc(0).Height) \ 2
        End Select

        For i As Integer = 0 To 3
            With pc(i)
                If .Visible Then
                    ' A bitmap is created on first use and replaced only when the pane size
                    ' changes. A new Graphics object is taken from it on every call.
                    If .bt Is Nothing Then .bt = New Bitmap(.Width, .Height)
                    If .bt.Width <> .Width Or .bt.Height <> .Height Then
                        .bt.Dispose()
                        .bt = New Bitmap(.Width, .Height)
                    End If
                    .gr = Graphics.FromImage(.bt)
                End If
            End With
        Next i
    End Sub
    ''' <summary>
    ''' Output target for CalcGraphLayout, which sets the scale and text scale per target.
    ''' </summary>
    Friend Enum eMode
        screen
        printer
        emf
    End Enum

    ''' <summary>
    ''' Computes the title, X axis, two Y axes and drawing area from the graph area CL.grp, which
    ''' must already be set. With OutsideGraph, the title and axes sit around CL.grp and the drawing
    ''' area is CL.grp itself. Otherwise they are strips cut from inside it. It exits when the
    ''' layout, graph or AppType is -1.
    ''' </summary>
    Friend Sub CalcGraphLayout(ByVal LayoutID As Integer, ByVal curGraphID As Integer, ByVal GraphOnly As Boolean, Optional ByVal mode As eMode = eMode.screen)
        If LayoutID = -1 Then Exit Sub
        If curGraphID = -1 Then Exit Sub
        Dim curGraph As clsGraph = Graph(curGraphID)
        If curGraph.AppTypeID = -1 Then Exit Sub

        ' SETUP PAPER AND SCREEN
        CL.GraphOnly = GraphOnly
        Select Case mode
            Case eMode.screen
                SetupScreen()
            Case eMode.printer
                CL.scale = 1
                CL.txtscl = 1
            Case eMode.emf
                ' Printer output uses page units directly. EMF output uses 10 for both scales.
                CL.scale = 10       'can be set as high as we need for EMF
                CL.txtscl = 10
        End Select

        ' SETUP POSITIONS
        '================
        'setup title stuff
        CL.title = CL.grp 'assign title area equal to graph area

        '  AXIS 0 - XAxis

        CL.title.ht = curGraph.TitleSize
        If CL.OutsideGraph = True Then
            CL.title.y -= CL.title.ht
        End If

        ' Inside, for example, CL.grp at (0, 0) sized 10000 × 7000 with title and axes 500 each
        ' gives the X axis at y 6500, Y1 at x 0 and Y2 at x 9500 from y 500 for 6000, and a
        ' drawing area of (500, 500, 9000, 6000).
        CL.ax.ht = curGraph.Axes(0).AxisSize

        If CL.OutsideGraph = True Then
            CL.ax.y = CL.grp.y + CL.grp.ht
        Else
            CL.ax.y = CL.grp.y + CL.grp.ht - CL.ax.ht
        End If


        'AXIS 1 - Y Axis
        'Now we allways have at least one unit  
        If CL.OutsideGraph = True Then
            CL.ay1.y = CL.grp.y
        Else
            CL.ay1.y = CL.grp.y + CL.title.ht
        End If

        ' A graph without that Y axis still reserves 500 units for it.
        CL.ay1.wd = 500
        If curGraph.Axes.GetUpperBound(0) >= 1 Then
            CL.ay1.wd = curGraph.Axes(1).AxisSize
        End If

        'Special calcs: Outside
        If CL.OutsideGraph = True Then
            CL.ay1.ht = CL.grp.ht
            CL.ay1.x = CL.grp.x - CL.ay1.wd
        Else
            CL.ay1.ht = CL.grp.ht - CL.title.ht - CL.ax.ht
            CL.ay1.x = CL.grp.x
        End If


        'AXIS 2 - Y Axis
        CL.ay2.wd = 500
        If curGraph.Axes.GetUpperBound(0) >= 2 Then
            CL.ay2.wd = curGraph.Axes(2).AxisSize
        End If
        If CL.OutsideGraph = True Then
            CL.ay2.y = CL.grp.y
            CL.ay2.ht = CL.ay1.ht
            CL.ay2.x = CL.grp.x + CL.grp.wd
            'special XAxis calcs
            CL.ax.x = CL.grp.x
            CL.ax.wd = CL.grp.wd
        Else
            CL.ay2.y = CL.grp.y + CL.title.ht
            CL.ay2.ht = CL.ay1.ht
            CL.ay2.x = CL.grp.x + CL.grp.wd - CL.ay2.wd
            CL.ax.x = CL.grp.x + CL.ay1.wd
            CL.ax.wd = CL.grp.wd - CL.ay1.wd - CL.ay2.wd
        End If
        CL.drw.x = CL.ax.x
        CL.drw.y = CL.ay1.y
        CL.drw.wd = CL.ax.wd
        CL.drw.ht = CL.ay1.ht
    End Sub

    ''' <summary>
    ''' Makes text usable as a file name. Characters Windows forbids become "-" or are dropped,
    ''' superscript digits become plain digits, and tabs and line breaks become spaces. The result
    ''' is trimmed with runs of spaces collapsed. "Height: m³/ha" becomes "Height- m3-ha". CR+LF is
    ''' replaced before single CR and LF, so it leaves one space.
    ''' </summary>
    Friend Function FixFilename(ByVal filename As String) As String
        FixFilename = filename
        Dim badstr() As String = {"\", "/", ":", "*", "?", Chr(34), "<", ">", "|", "²", "³", tab, nl, Chr(13), Chr(10)}
        Dim newstr() As String = {"-", "-", "-", "-", "-", "", "", "", "-", "2", "3", " ", " ", " ", " "}

        For i As Integer = 0 To badstr.GetUpperBound(0)
            FixFilename = FixFilename.Replace(badstr(i), newstr(i))
        Next i

        FixFilename = Trim(FixFilename)
        While FixFilename.Contains("  ")
            FixFilename = FixFilename.Replace("  ", " ")
        End While
    End Function

    ''' <summary>
    ''' Asks for a delimiter and options, then a file, and writes the optional header, run lines and
    ''' column headings followed by every row. Only columns with at least one stored cell are
    ''' written. Missing cells become "--" and lookup cells become their words.
    ''' </summary>
    Friend Sub ExportASCII(ByVal curDataSource As clsDataSource)

        Dim frm As New frmExport
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim Filter As String = ""
            Dim delim As String = ""
            Select Case True
                Case frm.optDelTab.Checked
                    delim = tab
                    Filter = "Tab delimited text (TXT)|*.txt"
                Case frm.optDelComma.Checked
                    delim = ","
                    Filter = "Comma Seperated Values (CSV)|*.csv"
                Case frm.optDelSpace.Checked
                    delim = " "
                    Filter = "Text File (TXT)|*.txt"
                Case frm.optDelOther.Checked
                    delim = frm.txtDelOther.Text
                    Filter = "Text File (TXT)|*.txt"
            End Select
            Dim sfd As New SaveFileDialog
            Dim ExportOut As String = ""
            sfd.Filter = Filter
            sfd.FilterIndex = 1
            sfd.FileName = pathUser & FixFilename(curDataSource.ToString)
            sfd.Title = "Export Data Source Data"
            If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
                If frm.chkHeader.Checked = True Then
                    ExportOut &= curDataSource.Header & nl
                End If
                If frm.chkRunInfo.Checked = True Then
                    For i As Integer = 0 To curDataSource.RunInfo.GetUpperBound(0)
                        ExportOut &= curDataSource.RunInfo(i) & nl
                    Next i
                    ExportOut &= nl
                End If
                If frm.chkColumnHeaders.Checked = True Then
                    ' The first column written gets no delimiter before it. delimCount starts each
                    ' line at -1 for that reason.
                    Dim delimCount As Integer = -1
                    For i As Integer = 0 To curDataSource.Data.GetUpperBound(0)
                        If curDataSource.ColImported(i) <> 0 Then
                            delimCount += 1
                            If delimCount <> 0 Then ExportOut &= delim
                            ExportOut &= AppInfo(curDataSource.AppTypeID).Col(i).name
                            If AppInfo(curDataSource.AppTypeID).Col(i).units <> "" Then
                                ExportOut &= " (" & AppInfo(curDataSource.AppTypeID).Col(i).units & ")"
                            End If
                        End If
                    Next i
                    ExportOut &= nl
                End If
                For j As Integer = 0 To curDataSource.Data.GetUpperBound(1)
                    Dim delimCount As Integer = -1
                    For i As Integer = 0 To curDataSource.Data.GetUpperBound(0)
                        If curDataSource.ColImported(i) > 0 Then
                            delimCount += 1
                            If delimCount <> 0 Then ExportOut &= delim
                            If curDataSource.Data(i, j) = BADVAL Then
                                ExportOut &= "--"
                            Else
                                If AppInfo(curDataSource.AppTypeID).Lookup(i).FieldType = eFieldType.lookup Then
                                    ExportOut &= AppInfo(curDataSource.AppTypeID).Lookup(i).Words(Convert.ToInt32(curDataSource.Data(i, j)))
                                Else
                                    ExportOut &= curDataSource.Data(i, j).ToString
                                End If
                            End If
                        End If
                    Next i
                    ExportOut &= nl
                Next j

                IO.File.WriteAllText(sfd.FileName, ExportOut)
            End If
        End If
        frm.Dispose()
    End Sub


    Friend Sub CopyGraphTemplate(ByRef Source As clsGraph, ByRef Dest As clsGraph)
        'Copy Source to Dest
        Dest.AppType = Source.AppType
    End Sub


    ''' <summary>
    ''' Loads every .grt file under AutoLoad\AppType\ in pathProg, pathUser and pathTemp, in that
    ''' order, and returns the count attempted. A file present in more than one folder becomes more
    ''' than one graph. LoadColumns calls this when an AppType is first loaded.
    ''' </summary>
    Friend Function AutoLoadGraphTemplates(ByVal AppType As String) As Integer
        AutoLoadGraphTemplates = 0
        Dim ATdirs(2) As String
        ATdirs(0) = pathProg & "AutoLoad\" & AppType & "\"
        ATdirs(1) = pathUser & "AutoLoad\" & AppType & "\"
        ATdirs(2) = pathTemp & "AutoLoad\" & AppType & "\"
        For i As Integer = 0 To ATdirs.GetUpperBound(0)
            If System.IO.Directory.Exists(ATdirs(i)) Then
                Dim nfiles() As String = System.IO.Directory.GetFiles(ATdirs(i), "*.grt")
                For Each f In nfiles
                    LoadGraphTemplate(f)
                    AutoLoadGraphTemplates += 1
                Next
            End If
        Next
    End Function
    '------------------------------------------------------------------------------------------------------------------------------
    '============================================= Declarations & Structures ==============================================
    '------------------------------------------------------------------------------------------------------------------------------

#Region "Declarations & Structures"

    ''' <summary>
    ''' Full shows one pane, Horizontal two stacked, Vertical two side by side, and Four a
    ''' two-by-two grid. SetupScreen lays out Overlay and xUpDown like Full.
    ''' </summary>
    Public Enum eDisplayMode
        Full = 1
        Horizontal = 2
        Vertical = 3
        Four = 4
        Overlay = 5
        xUpDown = 6
    End Enum

    Public Structure typGraphType
        Public name As String
        Public eType As eGraphType
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure

    Public Structure typSeriesType
        Public name As String
        Public eType As eSeriesType
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure

    ''' <summary>
    ''' InputCode keeps the text read from the style file, so txtStyles can write it back unchanged.
    ''' It is "&lt;&gt;" when the line had a name only.
    ''' </summary>
    Public Structure typColor
        Public name As String
        Public colour As Color
        Public InputCode As String
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure

    Public Structure typFont
        Public name As String
        Public fnt As Font
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure

    ''' <summary>
    ''' LineTypeID is cast to DashStyle when drawing, with 0 to 5 as in AddLineStyle. Thickness is
    ''' divided by 10 for the pen width.
    ''' </summary>
    Public Structure typLineStyle
        Public name As String
        Public Thickness As Integer
        Public LineTypeID As Integer
        Public LineTypename As String

        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure

    ''' <summary>
    ''' ColID is the expansion of Range done when the column file is loaded. A Range of "-1" sets
    ''' the flag below and leaves ColID empty.
    ''' </summary>
    Public Structure typColGroup
        Public name As String
        Public Range As String
        Public ColID() As Integer
        Public Sorted As Boolean
        Public useTIPSYCustomColumns As Boolean
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure
    ''' <summary>
    ''' id is the number written in the column file and can differ from the column's position in
    ''' AppInfo(...).Col. Series and data arrays store the position.
    ''' </summary>
    Public Structure typCol
        Public id As Integer
        Public name As String
        Public MetricImperial As String
        Public units As String  ' TIPEXT + TIPMETRIC
        Public decPlaces As Integer  ' TIPEXT
        Public desc As String 'TIPEXT
        Public width As Integer   ' TIPMETRIC
        Public headerID As Integer   ' TIPMETRIC
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure

    ''' <summary>
    ''' One loaded data file. Data is indexed by AppType column and then row. ColAmt and RowAmt are
    ''' the upper bounds of those indexes, and RowAmt is -1 when there are no rows.
    ''' </summary>
    Friend Class clsDataSource
        Friend curGraphTemplateID As Integer
        Friend Name As String = ""
        Friend Header As String = ""
        Friend AppType As String = ""
        Friend AppTypeID As Integer
        Friend GraphMetric As Boolean
        Friend GraphXAxisColID As Integer
        Friend GraphThemeColID As Integer
        Friend ViewTitle As String = ""
        Friend ViewName As String = ""
        Friend ViewColStr As String = ""
        Friend ViewColumns(-1) As Integer
        Friend Filename As String = ""
        Friend Path As String = ""
        Friend Table As Integer = 0
        Friend LastWriteTime As DateTime = #1/1/1900#
        Friend Updated As Boolean = True
        ''' <summary>
        ''' Compared by reference when GetDataSource and ImportFile look for an existing entry.
        ''' </summary>
        Friend cMonitor As modMonitor.clsMonitor = Nothing
        Friend RunInfo(-1) As String
        Friend ColAmt As Integer
        Friend RowAmt As Integer
        ''' <summary>
        ''' ColOrder maps a file column position to its AppType column, or -1 to skip it.
        ''' ColImported counts the cells stored in each AppType column.
        ''' </summary>
        Friend ColOrder(-1) As Integer
        Friend ColImported(-1) As Integer
        Friend Data(-1, -1) As Double

        ''' <summary>
        ''' Display name: Name, else the view title, else the file name. A file name starting with
        ''' the AppType and "-" loses that prefix, so "Trees-plot7.dat" with AppType Trees shows
        ''' "plot7.dat".
        ''' </summary>
        Public Overrides Function ToString() As String
            If Name = "" Then
                If ViewTitle = "" Then
                    If Filename.StartsWith(AppType & "-") Then
                        Return Filename.Substring(AppType.Length + 1)
                    Else
                        Return Filename
                    End If
                Else
                    Return ViewTitle
                End If
            Else
                Return Name
            End If
        End Function
    End Class

    ''' <summary>
    ''' One series or theme of a graph. Each name field is what templates save, and the ID field
    ''' beside it is resolved by LookupGraphIDs. YAxisID counts Y axes from 0, so the series' axis
    ''' is Axes(YAxisID + 1), and -1 means not yet placed.
    ''' </summary>
    Friend Class clsSerThm
        Friend NameWithFields As String
        Friend Units As String
        Friend SeriesKind As eSeriesKind
        Friend YColID As Integer
        Friend YColName As String
        Friend ThemeColID As Integer
        Friend ThemeColName As String
        Friend ThemeString As String
        Friend SeriesType As eSeriesType
        Friend LineType As String
        Friend LineTypeID As Integer
        Friend Color As String
        Friend ColorID As Integer
        Friend ShapeType As eShape
        Friend ShapeSize As Integer
        Friend ShapeFillColor As String
        Friend ShapeFillColorID As Integer
        Friend ShapeOutColor As String
        Friend ShapeOutColorID As Integer
        Friend YAxisID As Integer

        Public Overrides Function ToString() As String
            Return NameWithFields
        End Function

        ''' <summary>
        ''' Every field is a value type or an immutable string, so the memberwise copy changes
        ''' independently of the original.
        ''' </summary>
        Public Function Clone() As clsSerThm
            Return DirectCast(Me.MemberwiseClone, clsSerThm)
        End Function
    End Class

    ''' <summary>
    ''' calcUnits is "*" for a Y axis with no series, "*n*" when its series have mixed units, and
    ''' "RECORDID" for an X axis without a column. SetYAxis and RemoveUnusedYAxis rely on these
    ''' values. Clone copies only value types and strings, so it is independent like clsSerThm's.
    ''' </summary>
    Public Class clsAxis
        Friend AxisSize As Integer
        Friend eOverrideScale As eScaleMode = eScaleMode.normal
        Friend min As Single
        Friend max As Single
        Friend LockXAxis As Integer
        Friend inc As Single
        Friend calcName As String
        Friend calcUnits As String
        Friend calcMin As Double
        Friend calcMax As Double
        Friend calcInc As Double
        Friend calcFmt As String
        Friend calcScale As Double
        Friend TitleSize As Integer
        Friend TitleText As String
        Friend TitleFont As String
        Friend TitleFontID As Integer
        Friend TitleColour As String
        Friend TitleColourID As Integer
        Friend ScaleFont As String
        Friend ScaleFontID As Integer
        Friend ScaleRotation As Integer
        Friend ScaleColour As String
        Friend ScaleColourID As Integer
        Friend ScaleFormat As String
        Friend ScaleDivisorDesc As String
        Friend ScaleDivisorUser As Double
        Friend ScaleDivisorCalc As Double
        Friend TicColour As String
        Friend TicColourID As Integer
        Friend TicLineType As String
        Friend TicLineTypeID As Integer
        Friend TicSizeLeft As Integer
        Friend TicSizeRight As Integer
        Friend TicMinor As Integer
        Friend TicMinorColour As String
        Friend TicMinorColourID As Integer
        Friend TicMinorLineType As String
        Friend TicMinorLineTypeID As Integer
        Friend TicMinorSizeLeft As Integer
        Friend TicMinorSizeRight As Integer
        Friend GridOn As Integer
        Friend GridColour As String
        Friend GridColourID As Integer
        Friend GridLineType As String
        Friend GridLineTypeID As Integer
        Friend GridZeroColour As String
        Friend GridZeroColourID As Integer
        Friend GridZeroLineType As String
        Friend GridZeroLineTypeID As Integer

        Public Function Clone() As clsAxis
            Return DirectCast(Me.MemberwiseClone, clsAxis)
        End Function
    End Class

    Public Class clsHeadFoot
        Friend Location As Integer
        Friend isFooter As Boolean
        Friend font As String
        Friend colour As String
        Friend text As String
    End Class

    ''' <summary>
    ''' Axes(0) is the X axis and Axes(1) onward are Y axes. Style, colour and column names are kept
    ''' as text for saving, and their IDs are filled by LookupGraphIDs.
    ''' </summary>
    Public Class clsGraph
        Friend PromptForFields As Boolean = False
        Friend Name As String
        Friend FileName As String
        Friend Path As String
        Friend SavedOn As DateTime
        Friend OrderUsed As Long
        Friend AppType As String
        Friend AppTypeID As Integer
        Friend ViewName As String
        Friend ViewColStr As String
        Friend GraphType As eGraphType
        Friend BackgroundColour As String
        Friend BackgroundColourID As Integer
        Friend FrameColour As String
        Friend FrameColourID As Integer
        Friend FrameLineType As String
        Friend FrameLineTypeID As Integer
        Friend TitleText As String
        Friend TitleFont As String
        Friend TitleFontID As Integer
        Friend TitleColour As String
        Friend TitleColourID As Integer
        Friend TitleSize As Integer
        Friend HeadFoot() As clsHeadFoot
        Friend LegendFont As String
        Friend LegendFontID As Integer
        Friend LegendColour As String
        Friend LegendColourID As Integer
        Friend LegendTitleFont As String
        Friend LegendTitleFontID As Integer
        Friend LegendTitleColour As String
        Friend LegendTitleColourID As Integer
        Friend XAxisColname As String
        Friend defYAxisColname As String
        Friend defThemeColname As String
        Friend XAxisColID As Integer
        Friend defYAxisColID As Integer
        Friend defThemeColID As Integer
        Friend NewThemeWordsAdded As Boolean
        Friend Axes(-1) As clsAxis
        Friend SerThm(-1) As clsSerThm

        ''' <summary>
        ''' Without a Name, shows the first title line with [DataSource] removed and the other
        ''' fields expanded.
        ''' </summary>
        Public Overrides Function ToString() As String
            If Name = "" Then
                Return UpdateGraphFields(TitleText.Split(ControlChars.Cr)(0).Replace("[DataSource]", "").Trim, Me)
            Else
                Return Name
            End If
        End Function

        ''' <summary>
        ''' Series and axes are copied one by one into new arrays, so editing the copy leaves the
        ''' original's arrays intact. HeadFoot still refers to the same array as the original.
        ''' </summary>
        Public Function Clone() As clsGraph
            Dim newGraph As New clsGraph
            newGraph = DirectCast(Me.MemberwiseClone, clsGraph)
            ReDim newGraph.SerThm(SerThm.GetUpperBound(0))
            For i As Integer = 0 To SerThm.GetUpperBound(0)
                newGraph.SerThm(i) = New clsSerThm
                newGraph.SerThm(i) = SerThm(i).Clone
            Next i
            ReDim newGraph.Axes(Axes.GetUpperBound(0))
            For i As Integer = 0 To Axes.GetUpperBound(0)
                newGraph.Axes(i) = New clsAxis
                newGraph.Axes(i) = Axes(i).Clone
            Next i
            Return newGraph
        End Function
    End Class

    ''' <summary>
    ''' Returned by LoadGraphTemplate in place of a graph index when the AppType cannot be resolved.
    ''' </summary>
    Public Enum eErrorCodes
        colFileNotAvailable = -2
    End Enum

    ''' <summary>
    ''' A column stays none until AddValue sees its first value that is not "--".
    ''' </summary>
    Public Enum eFieldType
        none = 0
        numeric = 1
        lookup = 2
    End Enum

    ''' <summary>
    ''' Values are grouped by the file they belong to: data files 1 to 7, column files 10 to 12,
    ''' styles 20 to 23, layouts 30 to 36 and graph templates 40 to 44. Layout items store their
    ''' topic as their type.
    ''' </summary>
    Public Enum eFileTopic
        None = 0
        Plotsy = 60
        datAppType = 1
        datHeader = 2
        datInfo = 3
        datColID = 4
        datData = 5
        datViewInfo = 6
        datXAxisColID = 7
        colHeader = 10
        colColumn = 11
        colGroup = 12
        styColor = 20
        styFont = 21
        styLineType = 22
        styPalette = 23
        layBorder = 30
        layHeader = 31
        layFooter = 32
        layGraph = 33
        layLegend = 34
        layTable = 35
        laySettings = 36
        grpGraph = 40
        grpSeries = 41
        grpHeadFoot = 42
        grpAxis = 43
        grpNotes = 44
        regProduct = 50
        regData = 51
        regVars = 52
        regActivities = 53
        regShortHeader = 54
        regJobs = 55
    End Enum

    ''' <summary>
    ''' Scatter shares the value 0 with RecordID, so the two compare equal.
    ''' </summary>
    Public Enum eGraphType
        RecordID = 0
        LinearXAxis = 1
        BarSeries = 2
        oldMap = 3
        Scatter = 0
    End Enum

    Public Enum eLegend
        Off = 0
        Custom = 1
        Auto = 2
        TopRight = 3
        TopLeft = 4
        LowerRight = 5
        LowerLeft = 6
    End Enum

    Public Enum ePos
        Near = 0
        Middle = 1
        Far = 2
    End Enum

    ''' <summary>
    ''' Bit flags that can be combined. Axes, Axis1 and Axis2 repeat the values of Xaxis, Y1axis and
    ''' Y2axis, and 1023 sets all ten bits.
    ''' </summary>
    Public Enum eRedraw
        Layout = 1
        Header = 2
        Footer = 4
        Title = 8
        Xaxis = 16
        Y1axis = 32
        Y2axis = 64
        Graph = 128
        Legend = 256
        Table = 512
        Axes = 16
        Axis1 = 32
        Axis2 = 64
        RefreshAll = 1023
        screens = 1023
        All = 1023
    End Enum

    Public Enum eScaleMode
        normal = 0
        [override] = 1
        None = 0
    End Enum

    Public Enum eSelMode
        none = 0
        column = 1
        theme = 2
    End Enum

    ''' <summary>
    ''' Normal equals Series. oldColumnID and oldThemeID occur only while LoadGraphTemplate reads
    ''' old-format lines, and only bar graphs convert them to Cluster and Bar.
    ''' </summary>
    Public Enum eSeriesKind
        none = -1
        Series = 0
        Bar = 1
        Cluster = 2
        oldColumnID = 3
        oldThemeID = 4
        Normal = 0
    End Enum

    ''' <summary>
    ''' Flags combined with Or. Line Or Visible gives 5, and templates save the combined number.
    ''' </summary>
    Public Enum eSeriesType
        Visible = 1
        Point = 2
        Line = 4
        Area = 8
        Bar = 16
    End Enum

    ''' <summary>
    ''' The two low bits choose outline and fill, and each higher bit is one base shape. MakeShape
    ''' removes the low bits before choosing a shape, and AddTheme builds 3 plus one shape bit.
    ''' </summary>
    Public Enum eShape
        off = 0
        outline = 1
        filled = 2
        circle = 4
        square = 8
        diamond = 16
        triangle = 32
        star4 = 64
        star5 = 128
        star6 = 256
        star8 = 512
        plus = 1024
        x = 2048
        font = 4096
    End Enum

    Public Enum eUnits
        Metric = 1
        Imperial = 0
    End Enum

    ''' <summary>
    ''' Structures to hold AppType information:
    ''' </summary>
    Public Structure typAppInfo
        Public AppType As String
        Public File As String
        Public Path As String
        Public Units As eUnits
        Public ColGroup() As typColGroup
        Public ColHeader() As typColHeader
        Public Col() As typCol
        Public Lookup() As typLookup
    End Structure

    ''' <summary>
    ''' Positions are in page units. scale is page units per screen pixel, and txtscl is the text
    ''' scale set per output target.
    ''' </summary>
    Public Structure typCalcLayout
        Public paperWd As Single
        Public paperHT As Single
        Public scale As Single
        Public txtscl As Single
        Public GraphOnly As Boolean
        Public eLegend As eLegend
        Public grp As typPos
        Public lgd As typPos
        Public hdr As typPos
        Public ftr As typPos
        Public table As typPos
        Public border() As typPos
        Public OutsideGraph As Boolean
        Public title As typPos
        Public ax As typPos
        Public ay1 As typPos
        Public ay2 As typPos
        Public drw As typPos
    End Structure

    Public Structure typColHeader
        Public id As Integer
        Public desc As String
    End Structure

    ''' <summary>
    ''' Structures to Layouts (to be stored):
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typLayout
        Public filename As String
        Public path As String
        Public name As String
        Public item() As typLayoutItem
        Public eLegend As eLegend
        Public PageWidth As Integer
        Public PageHeight As Integer
        Public OutsideGraph As Boolean
    End Structure

    ''' <summary>
    ''' typ is the layout topic that created the item. x and y hold two values read from the file,
    ''' and xcalc and ycalc hold their Near, Middle or Far setting.
    ''' </summary>
    Public Structure typLayoutItem
        Public typ As eFileTopic
        Public x() As Single
        Public xcalc As ePos
        Public y() As Single
        Public ycalc As ePos
        Public LineStyleID As Integer
        Public LineStyle As String
        Public ColourID As Integer
        Public Colour As String
    End Structure

    ''' <summary>
    ''' Words and Count run in parallel. A lookup cell in Data holds the index into Words.
    ''' </summary>
    Friend Structure typLookup
        Friend Words() As String
        Friend Count() As Integer
        Friend FieldType As eFieldType
    End Structure

    Public Structure typPos
        Public x As Single
        Public y As Single
        Public wd As Single
        Public ht As Single
        Public ItemID As Integer
    End Structure

#End Region

End Module
