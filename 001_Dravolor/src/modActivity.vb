Option Compare Text
Option Strict Off
Option Explicit On

Module modActivity

    ''' <summary>
    ''' The official activities archive, in the program folder. File > Select Activities file can
    ''' name another one (registry value "Activities"), which is read at the next start.
    ''' </summary>
    Friend sDefaultActivitesFile As String = "Activities.ez"
    Friend sCurrentActivitiesFile As String = ""

    ''' <summary>
    ''' One entry of the archive loaded last. Name is the path inside the archive with "\"
    ''' separators, for example "Activities\Products.txt".
    ''' </summary>
    Friend Class clsFileZIP
        Friend Name As String
        Friend Data() As Byte
    End Class
    Friend cFilesZIP(-1) As clsFileZIP

    ''' <summary>
    ''' Reads every entry of the zip archive path &amp; file into cFilesZIP, replacing what it held.
    ''' LoadFile then serves pathProg &amp; "Activities\..." (or "Help\...") from memory. A missing
    ''' or unreadable archive leaves cFilesZIP empty, so LoadFile falls back to the disk.
    ''' </summary>
    Friend Sub LoadZIP(ByVal file As String, ByVal path As String)
        ReDim cFilesZIP(-1)
        Dim fullName As String = (path & file).Replace("\"c, IO.Path.DirectorySeparatorChar)
        If Not IO.File.Exists(fullName) Then
            AddMsg("Archive not found: " & path & file, eMsgTyp.err)
            Exit Sub
        End If
        Try
            Using zip As New IO.Compression.ZipArchive(IO.File.OpenRead(fullName), IO.Compression.ZipArchiveMode.Read)
                For Each ent As IO.Compression.ZipArchiveEntry In zip.Entries
                    ' Folder entries have no name and no data.
                    If ent.Name = "" Then Continue For
                    Dim ms As New IO.MemoryStream
                    Using s As IO.Stream = ent.Open
                        s.CopyTo(ms)
                    End Using
                    ReDim Preserve cFilesZIP(cFilesZIP.GetUpperBound(0) + 1)
                    cFilesZIP(cFilesZIP.GetUpperBound(0)) = New clsFileZIP With {.Name = ent.FullName.Replace("/"c, "\"c), .Data = ms.ToArray}
                Next
            End Using
            AddMsg("Loaded: " & path & file, eMsgTyp.info)
        Catch ex As Exception
            ReDim cFilesZIP(-1)
            AddMsg("Can not read archive " & path & file & ": " & ex.Message, eMsgTyp.err)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the raw bytes of a file, byte order mark included (ParseData checks it). A path
    ''' under pathProg is first looked up among the archive entries, then on the disk. A missing
    ''' file gives an empty array.
    ''' </summary>
    Friend Sub LoadFile(ByVal path As String, ByRef data() As Byte)
        data = New Byte() {}
        If pathProg <> "" AndAlso path.StartsWith(pathProg, StringComparison.OrdinalIgnoreCase) Then
            Dim name As String = path.Substring(pathProg.Length)
            For Each f As clsFileZIP In cFilesZIP
                If String.Compare(f.Name, name, True) = 0 Then
                    data = f.Data
                    Exit Sub
                End If
            Next
        End If
        ' The paths are built with "\", which is no separator on Mono.
        Dim diskName As String = path.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If IO.File.Exists(diskName) Then data = IO.File.ReadAllBytes(diskName)
    End Sub

    ''' <summary>
    ''' The same file as text lines, decoded as UTF-8 unless a byte order mark says otherwise; the
    ''' mark itself is dropped. A missing file gives an empty array.
    ''' </summary>
    Friend Sub LoadFile(ByVal path As String, ByRef lines() As String)
        Dim data() As Byte = {}
        LoadFile(path, data)
        If data.Length = 0 Then
            lines = New String() {}
            Exit Sub
        End If
        Dim n As Integer = -1
        lines = New String() {}
        Using sr As New IO.StreamReader(New IO.MemoryStream(data), System.Text.Encoding.UTF8, True)
            Do While sr.Peek <> -1
                n += 1
                ReDim Preserve lines(n)
                lines(n) = sr.ReadLine
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Reads the activities list (tab-separated, ' comments, topics *ProgramYear, *Section and
    ''' *Activity) and loads each activity's header form and form. It fills ProgramYear,
    ''' cActSection, cActTemp, GlobalVars (one entry per input name, "{ACTIVITY}" replaced by the
    ''' activity name), GlobalCalc (one entry per calculation of each activity) and cFormVars.
    ''' *Section lines: code, title, cost type (an eCostType name). *Activity lines: section code,
    ''' name, text, form file, header file, default on, post regen, financial, units, format and,
    ''' optionally, the number of copies (copy 1 on or off as default on says, later copies hidden).
    ''' </summary>
    Friend Sub LoadActivityTemplates(ByVal filename As String, ByVal path As String)
        Dim textLine() As String = {}
        Dim txtArray() As String
        Dim sTopic As String = ""

        ReDim cActSection(-1)
        ReDim cActTemp(-1)
        ReDim GlobalVars(-1)
        ReDim GlobalCalc(-1)

        LoadFile(path & filename, textLine)
        If textLine.GetUpperBound(0) = -1 Then
            AddMsg("Can not load 'ActivityTemplates', file not found: " & path & filename, eMsgTyp.err)
            Exit Sub
        End If

        For i As Integer = 0 To textLine.GetUpperBound(0)
            Dim lineString As String = textLine(i).Trim
            If lineString = "" OrElse lineString.StartsWith("'") Then Continue For
            If lineString.StartsWith("*") Then
                sTopic = lineString
                Continue For
            End If
            txtArray = lineString.Split(ControlChars.Tab)
            Select Case sTopic
                Case "*ProgramYear"
                    ProgramYear = CInt(txtArray(0))
                Case "*Section"
                    ReDim Preserve cActSection(cActSection.GetUpperBound(0) + 1)
                    cActSection(cActSection.GetUpperBound(0)) = New clsActSection
                    With cActSection(cActSection.GetUpperBound(0))
                        ' Reports index section totals by ID, so ID is the position.
                        .ID = cActSection.GetUpperBound(0)
                        .Code = txtArray(0).Trim
                        .Title = txtArray(1).Trim
                        .CostType = [Enum].Parse(GetType(eCostType), txtArray(2).Trim, True)
                    End With
                Case "*Activity"
                    Dim copies As Integer = 1
                    If txtArray.GetUpperBound(0) > 9 AndAlso IsNumeric(txtArray(10)) Then copies = CInt(txtArray(10))
                    If copies = 1 Then
                        AddActivityTemplate(txtArray, path, 0)
                    Else
                        For d As Integer = 1 To copies
                            AddActivityTemplate(txtArray, path, d)
                        Next
                    End If
                Case Else
                    AddMsg("TOPIC not found:" & sTopic, eMsgTyp.warn)
            End Select
        Next
    End Sub

    Private Sub AddActivityTemplate(ByVal txtArray() As String, ByVal path As String, ByVal DuplicateID As Integer)
        Dim act As New clsActivityTemplate
        With act
            For Each sect As clsActSection In cActSection
                If sect.Code = txtArray(0).Trim Then .cActSect = sect
            Next
            If .cActSect Is Nothing Then
                AddMsg("Activity section not found: " & txtArray(0), eMsgTyp.err)
                Exit Sub
            End If
            ' Copies are named NAME1, NAME2, ... after their DuplicateID.
            .DuplicateID = DuplicateID
            .Name = txtArray(1).Trim.ToUpper
            If DuplicateID > 0 Then .Name &= DuplicateID.ToString("0")
            .Text = txtArray(2).Trim
            .Filename = txtArray(3).Trim
            .DefaultOn = txtArray(5).Trim
            .DefaultHide = DuplicateID > 1
            If .DefaultHide Then .DefaultOn = ""
            .PostRegen = CInt(Val(txtArray(6)))
            .Financial = CInt(Val(txtArray(7)))
            .Units = txtArray(8).Trim
            .Format = txtArray(9).Trim
            .FormHeaderID = LoadForm(path & txtArray(4).Trim, eFileType.HeaderForm, False)
            If .FormHeaderID = -1 Then Exit Sub
            .FormID = LoadForm(path & .Filename, eFileType.ActivityForm, False)
            If .FormID = -1 Then Exit Sub
        End With

        Dim a As Integer = cActTemp.GetUpperBound(0) + 1
        ReDim Preserve cActTemp(a)
        cActTemp(a) = act
        LinkForm(act.FormHeaderID, a, True)
        LinkForm(act.FormID, a, False)

        ' Each section after the main one is a method; its cost is the last calculation in it.
        Dim cSect() As clsSection = cForm(act.FormID).cSect
        ReDim act.cMethods(cSect.GetUpperBound(0) - 1)
        For s As Integer = 1 To cSect.GetUpperBound(0)
            act.cMethods(s - 1) = New clsMethod
            act.cMethods(s - 1).SectionName = cSect(s).SectionName.Trim
            For c As Integer = 0 To GlobalCalc.GetUpperBound(0)
                If GlobalCalc(c).FormID = act.FormID AndAlso GlobalCalc(c).SectID = s Then act.cMethods(s - 1).GlobalCalcID = c
            Next
        Next
    End Sub

    ''' <summary>
    ''' Gives every input of the form (loaded for activity ActID) its global variable and every
    ''' calculation its GlobalCalc entry. The header's inputs {ACTIVITY}_ON, {ACTIVITY}_YEAR and
    ''' {ACTIVITY}_METHOD are the activity's on/off, year and method.
    ''' </summary>
    Private Sub LinkForm(ByVal FormID As Integer, ByVal ActID As Integer, ByVal Header As Boolean)
        Dim act As clsActivityTemplate = cActTemp(ActID)
        With cForm(FormID)
            ReDim cFormVars(FormID).cSecVar(.cSect.GetUpperBound(0))
            For s As Integer = 0 To .cSect.GetUpperBound(0)
                cFormVars(FormID).cSecVar(s) = New clsSectVar
                ReDim cFormVars(FormID).cSecVar(s).InputVarID(.cSect(s).cDrawInp.GetUpperBound(0))
                For d As Integer = 0 To .cSect(s).cDrawInp.GetUpperBound(0)
                    Dim name As String = .cSect(s).cDrawInp(d).Variable.Replace("{ACTIVITY}", act.Name)
                    Dim gv As Integer = -1
                    For v As Integer = 0 To GlobalVars.GetUpperBound(0)
                        If String.Compare(GlobalVars(v).Name, name, True) = 0 Then
                            gv = v
                            Exit For
                        End If
                    Next
                    If gv = -1 Then
                        gv = GlobalVars.GetUpperBound(0) + 1
                        ReDim Preserve GlobalVars(gv)
                        GlobalVars(gv) = New clsVar With {.Name = name}
                    End If
                    With GlobalVars(gv)
                        ReDim Preserve .VarID(.VarID.GetUpperBound(0) + 1)
                        .VarID(.VarID.GetUpperBound(0)) = New clsVarID With {.FormID = FormID, .SectID = s, .ActID = ActID, .Header = Header, .DrawInpID = d}
                    End With
                    cFormVars(FormID).cSecVar(s).InputVarID(d) = gv
                    Select Case name
                        Case act.Name & "_ON" : act.gidActOn = gv
                        Case act.Name & "_YEAR" : act.gidYear = gv
                        Case act.Name & "_METHOD" : act.gidMeth = gv
                    End Select
                Next
                For c As Integer = 0 To .cSect(s).cCalc.GetUpperBound(0)
                    ReDim Preserve GlobalCalc(GlobalCalc.GetUpperBound(0) + 1)
                    GlobalCalc(GlobalCalc.GetUpperBound(0)) = New clsCalcLink With {.FormID = FormID, .SectID = s, .ActID = ActID, .CalcID = c}
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Draws the shared header form and each method section once, so that DrawCosts can copy
    ''' them. The title goes where the expand button (rectExpand) starts.
    ''' </summary>
    Friend Sub DrawActivities()
        For a As Integer = 0 To cActTemp.GetUpperBound(0)
            With cActTemp(a)
                DrawForm(.FormHeaderID, 0)
                .bForm = cForm(.FormHeaderID).cSect(0).bForm
                .curTitlePos = New Point(500 \ formScale, 0)
                For s As Integer = 1 To cForm(.FormID).cSect.GetUpperBound(0)
                    DrawForm(.FormID, s)
                Next
            End With
        Next
    End Sub

End Module
