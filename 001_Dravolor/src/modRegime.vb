' Loads and saves regime data (growth rows, product volumes, activity settings and model
' variables) along with the economics record paired with it. A regime can come from its own file
' or from a *File block inside a project file. LoadRgmEco and LoadProject both append a regime and
' an economics object at the same index of the shared cRGM and cECO arrays. They parse the regime
' topics through LoadRegimeFile, then take the column layout and economics either from the same
' lines or from separate files. UpdateOAFs derives the adjusted cEconData and dVolume arrays from
' the pre-OAF arrays, and only the pre-OAF arrays are written back by WriteRGM. SaveProject and
' SaveRegEcoFile rebuild the text in a StringBuilder and replace the target file with it.
Option Compare Text
Imports System.IO

Module modRegime
    Friend HelpPath As String = ""
    Friend ActivityTemplatePath As String = ""
    ''' <summary>
    ''' LoadRgmEco compares the load folder with this one, ignoring case, and clears the stored
    ''' paths on a match, so a later save has to prompt for a location.
    ''' </summary>
    Friend pathTemp As String = ""
    ''' <summary>
    ''' Serves as the initial folder for every save dialog here, and is replaced by the folder the
    ''' user picks each time a dialog is accepted.
    ''' </summary>
    Friend pathUser As String = ""
    Friend pathProg As String = ""
    Friend pathActivities As String = ""
    Friend pathRoot As String = ""
    Friend pathTIPSY As String = ""
    Friend pathPlotsyTemp As String = ""
    Friend chmDravolor As String = ""
    Friend chmTIPSY As String = ""
    ''' <summary>
    ''' Change counters that LoadProject and a successful SaveProject both reset to zero.
    ''' </summary>
    Friend CompareChanges As Integer = 0
    Friend ProjectChanges As Integer = 0
    ''' <summary>
    ''' Holds only the file name part, split at the last slash. When it is empty, SaveProject shows
    ''' the save dialog even without ForceSaveAs.
    ''' </summary>
    Friend ProjectFilename As String = ""
    ''' <summary>
    ''' Keeps its trailing separator, so ProjectPath &amp; ProjectFilename is the full file path.
    ''' </summary>
    Friend ProjectPath As String = ""
    ''' <summary>
    ''' One thinning entry taken from a regime's activity lines: Year is the activity year, and
    ''' Commercial is True for "CT" lines and False for "PCT" lines. getPCTCT builds these and
    ''' UpdateCTrows matches them against row ages.
    ''' </summary>
    Public Class clsCTPCT
        Friend Year As Double
        Friend Commercial As Boolean = False
    End Class

    ''' <summary>
    ''' Topics are grouped in tens by their explicit start values; the members after each start are
    ''' numbered consecutively from it. This module uses the dat*, reg*, Plotsy and prj* members,
    ''' and None makes later content lines be ignored until the next header.
    ''' </summary>
    Public Enum eFileTopic
        None
        datAppType
        datHeader
        datInfo
        datColID
        datData
        datViewInfo
        datXAxisColID

        colHeader = 10
        colColumn = 11
        colGroup = 12

        styColor = 20
        styFont = 21
        styLineType = 22

        layBorder = 30
        layHeader = 31
        layFooter = 32
        layGraph = 33
        layLegend = 34
        layTable = 35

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

        Plotsy = 60

        ecoFileInfo = 70
        ecoUserFields = 71
        ecoProductOverrides = 72
        ecoProductAdjustments = 73
        ecoRegimeOverrides = 74

        prjDiscountAssumptions = 80
        prjCompare = 81
        prjProject = 82
    End Enum


    ''' <summary>
    ''' Returns the new shared index into cRGM and cECO, or -1 when the file still cannot be read
    ''' after 10 seconds. path is joined directly to Filename, so it must end with a separator.
    ''' iFixRegimeCTrow is passed to LoadRegimeFile by reference: 0 lets UpdateCTrows ask about
    ''' missing CT rows and stores the answer as 1 (no) or 2 (yes).
    ''' </summary>
    Friend Function LoadRgmEco(ByVal path As String, ByVal Filename As String, ByRef iFixRegimeCTrow As Integer) As Integer

        Dim fLines As String()
        Dim t As DateTime = Now
        ' Retries the read for as long as it keeps throwing, with no delay between attempts other
        ' than pumping the message loop.
        While True
            Try
                fLines = File.ReadAllLines(path + Filename, System.Text.Encoding.UTF8)
            Catch ex As Exception
                ' (Now - t) is a TimeSpan, so the limit is measured in wall-clock seconds since
                ' the first attempt.
                If (Now - t).TotalSeconds > 10 Then
                    MessageBox.Show("File was not readable after 10 seconds" + vbCrLf + ex.Message)
                    Return -1
                End If
                ' Lets the window keep handling messages while the read is retried.
                Application.DoEvents()
                Continue While
            End Try
            Exit While
        End While

        Dim curEcoID As Integer
        Dim newEco As clsEconomics = Nothing
        Dim newRgm As clsRegime = Nothing
        ' Both objects are appended before parsing, so the returned index exists even if the parse
        ' below reports problems.
        curEcoID = CreateNewRgmAndEco(newRgm, newEco)

        newRgm.filename = Filename
        newRgm.path = path


        ' LoadRegimeFile sets these to the index of the first economics topic line and the first
        ' column-layout topic line it finds; -1 means the file has none.
        Dim StartRGM As Integer = -1
        Dim StartTCL As Integer = -1
        ' StartLine 0 parses the whole file as one regime.
        LoadRegimeFile(0, newRgm, fLines, StartRGM, StartTCL, iFixRegimeCTrow)

        ' Column layout comes from the embedded lines when they exist. Otherwise LoadTCL is given
        ' the regime's folder and app type instead.
        If StartTCL <> -1 Then
            LoadTCL(newRgm.AppInfo, fLines, StartTCL)
        Else
            LoadTCL(newRgm.path, newRgm.AppInfo.AppType, newRgm.AppInfo)
        End If


        ' Runs before any economics lines are read, so the economics starts from the regime's
        ' cInfo copy and its default activity values.
        SetEcoFromRgm(newEco, newRgm)

        ' With embedded economics the economics name equals the regime file name, which is the
        ' condition SaveRegEcoFile uses to write both into one file.
        If StartRGM <> -1 Then
            newEco.Header.Name = newRgm.filename
            newEco.Header.Path = newRgm.path
            LoadEcoFile(newEco, fLines, StartRGM)
        Else
            'Replace last extension with the economics file extension
            newEco.Header.Name = newRgm.filename.Substring(0, newRgm.filename.Length - 4) + ExtFileName(2)
            newEco.Header.Path = newRgm.path
            ' When no sibling file exists, both header fields are cleared, so SaveRegEcoFile sees
            ' an empty path and shows the save dialog.
            If File.Exists(newEco.Header.Path + newEco.Header.Name) Then
                LoadECO(newEco)
            Else
                newEco.Header.Path = ""
                newEco.Header.Name = ""
            End If
        End If

        'Check AgeAtBaseYear
        If newRgm.cEconDataPreOAF.GetUpperBound(0) > -1 Then
            ' When every row rounds (CInt) to the same age, harvest mode becomes Manual and the
            ' base-year age is taken from row HarvRow. With rows at ages 30, 30, 30, HarvRow ends
            ' as 1 and AgeAtBaseYear as 30. With a single row at 25, the loop never runs, so a
            ' HarvRow of -1 becomes 0 and the age is 25. With ages 30, 40, the loop exits at once
            ' and nothing changes.
            Dim bMultipleAge As Boolean = False
            Dim iCurAge As Integer = CInt(newRgm.cEconDataPreOAF(0).YearSinceDisturbance)
            If newEco.HarvRow = -1 Then newEco.HarvRow = 0
            For i As Integer = 1 To newRgm.cEconDataPreOAF.GetUpperBound(0)
                If iCurAge <> CInt(newRgm.cEconDataPreOAF(i).YearSinceDisturbance) Then
                    bMultipleAge = True
                    Exit For
                End If
                ' Reached only when row i has the same age as row 0, and only before the first
                ' differing row.
                newEco.HarvRow = 1
            Next
            If Not bMultipleAge Then
                newEco.HarvMode = eHarvAgeMode.Manual
                newEco.cInfo.AgeAtBaseYear = CInt(newRgm.cEconDataPreOAF(newEco.HarvRow).YearSinceDisturbance)
            End If
        End If



        ' The comparison ignores case; afterwards neither object remembers the temporary folder as
        ' its save location.
        If String.Compare(path, pathTemp, True) = 0 Then
            newRgm.path = ""
            newEco.Header.Path = ""
        End If
        Return (curEcoID)
    End Function
    ''' <summary>
    ''' Grows cRGM by one and then sizes cECO to cRGM's new upper bound, so the two arrays share
    ''' indexes; the shared index is returned. cRGM must already be an array (an empty one has upper
    ''' bound -1).
    ''' </summary>
    Private Function CreateNewRgmAndEco(ByRef rgm As clsRegime, ByRef eco As clsEconomics) As Integer
        ReDim Preserve cRGM(cRGM.GetUpperBound(0) + 1)
        cRGM(cRGM.GetUpperBound(0)) = New clsRegime
        ' Sizing from cRGM rather than cECO keeps the pair aligned even if cECO had a different
        ' length before.
        ReDim Preserve cECO(cRGM.GetUpperBound(0))
        cECO(cECO.GetUpperBound(0)) = New clsEconomics
        eco = cECO(cECO.GetUpperBound(0))
        rgm = cRGM(cRGM.GetUpperBound(0))
        ' AppInfo is reset to empty strings and empty column arrays before SetupECO and SetupRGM
        ' run.
        rgm.AppInfo.AppType = ""
        rgm.AppInfo.File = ""
        rgm.AppInfo.Path = ""
        rgm.AppInfo.Col = New typCol() {}
        rgm.AppInfo.ColGroup = New typColGroup() {}
        rgm.AppInfo.ColHeader = New typColHeader() {}
        SetupECO(eco)
        SetupRGM(rgm)
        Return (cECO.GetUpperBound(0))
    End Function
    ''' <summary>
    ''' An economics OAF of -1 means "use the regime's value". Each adjusted value is the pre-OAF
    ''' value times OAF1 times a decay of 1 - age/100*(1 - OAF2). For example, OAF1 0.85, OAF2 0.95
    ''' and age 60 give a decay of 0.97, so a gross volume of 400 becomes 400 * 0.85 * 0.97 = 329.8.
    ''' New row objects are built, so the pre-OAF rows are never scaled.
    ''' </summary>
    Friend Sub UpdateOAFs(ByRef eco As clsEconomics, ByRef rgm As clsRegime)

        Dim dOAF1 As Double = eco.cLocation.OAF1
        Dim dOAF2 As Double = eco.cLocation.OAF2
        If dOAF1 = -1 Then dOAF1 = rgm.cLocation.OAF1
        If dOAF2 = -1 Then dOAF2 = rgm.cLocation.OAF2
        ' Skips the rebuild when the applied factors match and the adjusted array already has as
        ' many rows as the source. This avoids recomputing on every call.
        If rgm.dCurOAF1 = dOAF1 AndAlso rgm.dCurOAF2 = dOAF2 And rgm.cEconData.GetUpperBound(0) = rgm.cEconDataPreOAF.GetUpperBound(0) Then
            Return
        End If
        ' The factors in use are recorded before the rebuild, so the next call can compare against
        ' them.
        rgm.dCurOAF1 = dOAF1
        rgm.dCurOAF2 = dOAF2
        ReDim rgm.cEconData(rgm.cEconDataPreOAF.GetUpperBound(0))
        Dim dDecayOAF2 As Double = 1

        For i As Integer = 0 To rgm.cEconDataPreOAF.GetUpperBound(0)
            Dim nExisting As New clsEconData
            Dim oExisting As clsEconData = rgm.cEconDataPreOAF(i)
            rgm.cEconData(i) = nExisting
            nExisting.ID = oExisting.ID
            nExisting.YearSinceDisturbance = oExisting.YearSinceDisturbance
            nExisting.Height = oExisting.Height
            ' The decay falls linearly with age: 1 at age 0, exactly OAF2 at age 100, and below
            ' OAF2 after that. For example, OAF2 0.95 at age 200 gives 1 - 2*0.05 = 0.9.
            dDecayOAF2 = 1 - nExisting.YearSinceDisturbance / 100 * (1 - rgm.dCurOAF2)
            nExisting.eCT = oExisting.eCT
            nExisting.CTid = oExisting.CTid
            nExisting.VolGross = oExisting.VolGross * rgm.dCurOAF1 * dDecayOAF2
            nExisting.VolMerch = oExisting.VolMerch * rgm.dCurOAF1 * dDecayOAF2
            ' Stem counts are copied unscaled, while VPT is scaled directly rather than recomputed
            ' from volume and stems.
            nExisting.StemsGross = oExisting.StemsGross
            nExisting.StemsMerch = oExisting.StemsMerch
            nExisting.VptGross = oExisting.VptGross * rgm.dCurOAF1 * dDecayOAF2
            nExisting.VptMerch = oExisting.VptMerch * rgm.dCurOAF1 * dDecayOAF2
            nExisting.LRF = oExisting.LRF * rgm.dCurOAF1 * dDecayOAF2
            ReDim nExisting.LogVolBySpec(oExisting.LogVolBySpec.GetUpperBound(0))
            For j As Integer = 0 To oExisting.LogVolBySpec.GetUpperBound(0)
                nExisting.LogVolBySpec(j) = oExisting.LogVolBySpec(j) * rgm.dCurOAF1 * dDecayOAF2
            Next
        Next


        ' Product volumes use the same decay, keyed by the age of the matching pre-OAF row. Each
        ' dVolumePreOAF therefore needs no more entries than cEconDataPreOAF; LoadRegimeFile
        ' resizes them to match.
        For Each PG As clsProductGroup In rgm.cProductGroups
            For Each PS As clsProdSpec In PG.cProdSpec
                For Each ST As clsSubType In PS.cSubType
                    ReDim ST.dVolume(ST.dVolumePreOAF.GetUpperBound(0))
                    For i As Integer = 0 To ST.dVolumePreOAF.GetUpperBound(0)
                        dDecayOAF2 = 1 - rgm.cEconDataPreOAF(i).YearSinceDisturbance / 100 * (1 - rgm.dCurOAF2)
                        ST.dVolume(i) = ST.dVolumePreOAF(i) * rgm.dCurOAF1 * dDecayOAF2
                    Next
                Next
            Next
        Next
        Return

    End Sub
    ''' <summary>
    ''' Seeds a new economics record from its regime. It copies cInfo, decides coast or interior
    ''' from the regime's region code, and then writes default method sections and activity on-flags
    ''' into the regime's values through addRegimeValue (with its last argument False).
    ''' </summary>
    Friend Sub SetEcoFromRgm(ByRef eco As clsEconomics, ByRef rgm As clsRegime)

        eco.cInfo = rgm.cInfo.ShallowCopy


        Dim bCoast As Boolean = False
        Dim sCoast As String = GetValueInfo(eco, rgm, "{INFO_REGCODE}")
        ' Under Option Compare Text these = comparisons ignore case. Any of the three listed
        ' region codes marks the regime as coastal.
        If sCoast = "RCO" Then
            bCoast = True
        ElseIf sCoast = "RWC" OrElse sCoast = "RSC" Then
            bCoast = True
        End If


        ' Looks at each global variable named "<activity>_Method" whose activity template has at
        ' least one method. The first section flagged as default for the current coast or interior
        ' setting supplies the method index and its name; if none is flagged, method 0 is used.
        For i As Integer = 0 To GlobalVars.GetUpperBound(0)
            If GlobalVars(i).Name.EndsWith("_Method", StringComparison.CurrentCultureIgnoreCase) Then
                For a As Integer = 0 To cActTemp.GetUpperBound(0)
                    If String.Compare(GlobalVars(i).Name, cActTemp(a).Name + "_Method", True) = 0 Then
                        ' A template with no methods ends the template search for this global
                        ' without writing a value.
                        If cActTemp(a).cMethods.GetUpperBound(0) <= -1 Then
                            Exit For
                        End If

                        Dim bFoundSection As Boolean = False
                        ' cSect is scanned from index 1, and section j maps to method j-1. For
                        ' example, an interior regime where cSect(2) is the default interior
                        ' section stores "1" with cMethods(1).SectionName and sets
                        ' curMethodSection to 2.
                        For j As Integer = 1 To cForm(cActTemp(a).FormID).cSect.GetUpperBound(0)
                            ' And binds tighter than Or, so this reads as (DefaultCoast And
                            ' coastal) Or (DefaultInterior And not coastal).
                            If cForm(cActTemp(a).FormID).cSect(j).DefaultCoast And bCoast Or cForm(cActTemp(a).FormID).cSect(j).DefaultInterior And Not bCoast Then
                                addRegimeValue(rgm, i, (j - 1).ToString("0"), cActTemp(a).cMethods(j - 1).SectionName, False)
                                cActTemp(a).curMethodSection = j
                                bFoundSection = True
                                Exit For
                            End If
                        Next
                        If bFoundSection Then Exit For
                        addRegimeValue(rgm, i, "0", cActTemp(a).cMethods(0).SectionName, False)
                        Exit For
                    End If
                Next
            End If
        Next
        ' DefaultOn "1" always switches the activity on, while COAST and INTERIOR switch it on
        ' only for the matching region. "0" or empty leaves it off without a message, and any
        ' other code gives a warning. Only the on case writes a value.
        For i As Integer = 0 To cActTemp.GetUpperBound(0)
            If cActTemp(i).cMethods.GetUpperBound(0) > -1 Then
                Dim [on] As Integer = 0
                Select Case cActTemp(i).DefaultOn.ToUpper
                    Case "1" : [on] = 1
                    Case "COAST" : If bCoast Then [on] = 1
                    Case "INTERIOR"
                        If Not bCoast Then
                            [on] = 1
                        End If
                    Case "0", ""
                    Case Else
                        AddMsg("Activity On invalid code: " & cActTemp(i).DefaultOn, eMsgTyp.warn)
                End Select
                If [on] = 1 Then
                    addRegimeValue(rgm, cActTemp(i).gidActOn, "1", "1", False)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Writes the regime topics in the order LoadRegimeFile reads them, each followed by a blank
    ''' line. The rows written are cEconDataPreOAF and dVolumePreOAF, so OAF scaling is never saved
    ''' and is applied again by UpdateOAFs after a reload.
    ''' </summary>
    Private Sub WriteRGM(ByRef sb As System.Text.StringBuilder, ByRef rgm As clsRegime)

        sb.AppendLine("*AppType")
        sb.AppendLine(rgm.AppInfo.AppType)
        sb.AppendLine()

        sb.AppendLine("*Run")
        For i As Integer = 0 To rgm.RunInfo.GetUpperBound(0)
            ' After loading, RunInfo entries hold "|" between their parts, because the loader
            ' splits on ":". Without a colon, each entry reads back as a single part.
            sb.AppendLine(rgm.RunInfo(i))
        Next
        sb.AppendLine()

        sb.AppendLine("*ShortHeader")
        ' Loaded short-header lines each end with vbCrLf, so AppendLine leaves a blank line; the
        ' loader skips blank lines in this topic.
        sb.AppendLine(rgm.ShortHeader)
        sb.AppendLine()

        sb.AppendLine("*Header")
        ' Blank lines inside the header survive a reload, because the datHeader topic turns them
        ' back into vbCrLf.
        sb.AppendLine(rgm.Header)
        sb.AppendLine()

        sb.AppendLine("*DravolorVars")
        With rgm
            ' Three tab-separated fields after the key make LoadRegVars take its first branch,
            ' which reads the path and name as written.
            sb.Append("GYMODEL") : sb.Append(vbTab) : sb.Append(.GYModelTitle)
            sb.Append(vbTab) : sb.Append(.GYModelPath)
            sb.Append(vbTab) : sb.AppendLine(.GYModelName)

            sb.Append("REGIONCODE") : sb.Append(vbTab) : sb.AppendLine(.cLocation.RegCode)
            sb.Append("DISTRICTCODE") : sb.Append(vbTab) : sb.AppendLine(.cLocation.DistCode)
            sb.Append("BEC") : sb.Append(vbTab) : sb.AppendLine(.cLocation.BecCode)
            sb.Append("SLOPE") : sb.Append(vbTab) : sb.AppendLine(.cLocation.Slope.ToString)
            sb.Append("OAF1") : sb.Append(vbTab) : sb.AppendLine(.cLocation.OAF1.ToString)
            sb.Append("OAF2") : sb.Append(vbTab) : sb.AppendLine(.cLocation.OAF2.ToString)

            sb.Append("MERCHLIMIT") : sb.Append(vbTab) : sb.AppendLine(.cInfo.MerchLimit.ToString)
            sb.Append("BASEYEAR") : sb.Append(vbTab) : sb.AppendLine(.cInfo.AgeAtBaseYear.ToString)

            ' ESTABLISHED is written after BASEYEAR. On reload, LoadRegVars recomputes
            ' AgeAtBaseYear from the current year and this value, so it replaces the BASEYEAR
            ' value.
            If .cInfo.iEstablished <> 0 Then
                sb.Append("ESTABLISHED") : sb.Append(vbTab) : sb.AppendLine(.cInfo.iEstablished.ToString)
            End If
            If .cInfo.Area <> 0 Then
                sb.Append("AREA") : sb.Append(vbTab) : sb.AppendLine(.cInfo.Area.ToString)
            End If

        End With
        sb.AppendLine()


        ' The species codes become the header columns from index 10 onwards, which LoadRegData
        ' reads back into cSpecCode.
        Dim strCodes As String = String.Join(vbTab, rgm.cSpecCode)

        sb.AppendLine("*DravolorData")
        ' The leading "#" marks this as the header line, so LoadRegData takes only species codes
        ' from it. The ten named columns match the order of fields 0 to 9 that LoadRegData reads.
        sb.AppendLine("#Link" & vbTab & "Age" & vbTab & "Ht" & vbTab & "gVol" & vbTab & "mVol" & vbTab & "gStems" & vbTab & "mStems" & vbTab & "gVPT" & vbTab & "mVPT" & vbTab & "LRF" & vbTab & strCodes)
        For i As Integer = 0 To rgm.cEconDataPreOAF.GetUpperBound(0)
            With rgm.cEconDataPreOAF(i)
                ' The numeric ID goes first because LoadRegData treats a line as a data row only
                ' when its first field is numeric.
                sb.Append(.ID)
                sb.Append(vbTab)
                sb.Append(.YearSinceDisturbance)
                sb.Append(vbTab)
                sb.Append(.Height)
                sb.Append(vbTab)
                sb.Append(.VolGross)
                sb.Append(vbTab)
                sb.Append(.VolMerch)
                sb.Append(vbTab)
                sb.Append(.StemsGross)
                sb.Append(vbTab)
                sb.Append(.StemsMerch)
                sb.Append(vbTab)
                sb.Append(.VptGross)
                sb.Append(vbTab)
                sb.Append(.VptMerch)
                sb.Append(vbTab)
                sb.Append(.LRF)
                For j As Integer = 0 To .LogVolBySpec.GetUpperBound(0)
                    sb.Append(vbTab)
                    sb.Append(.LogVolBySpec(j))
                Next
                sb.AppendLine()
            End With
        Next
        sb.AppendLine()

        ' Activity lines are written exactly as they were loaded, including "#" lines;
        ' LoadRegActivities stores every line before parsing it.
        sb.AppendLine("*Activities")
        For i As Integer = 0 To rgm.rgmActivities.GetUpperBound(0)
            sb.AppendLine(rgm.rgmActivities(i))
        Next
        sb.AppendLine()

        ' Each product group and species pair gets its own block. Row 1 holds the group name and
        ' species, row 2 "Link" plus product types, row 3 "Age" plus subtypes, and row 4 the "yrs"
        ' unit row, followed by one volume row per data row. This matches the ProductRow steps in
        ' LoadRegProduct.
        For PG As Integer = 0 To rgm.cProductGroups.GetUpperBound(0)
            For SP As Integer = 0 To rgm.cProductGroups(PG).cProdSpec.GetUpperBound(0)
                sb.AppendLine("*Product")
                ' The group name is the translated form, with " (" in place of "|", so it is
                ' reused unchanged on reload.
                sb.Append(rgm.cProductGroups(PG).Name)
                sb.Append(vbTab)
                sb.AppendLine(rgm.cProductGroups(PG).cProdSpec(SP).Species)
                sb.Append("Link")
                For AT As Integer = 0 To rgm.cProductGroups(PG).cProdSpec(SP).cSubType.GetUpperBound(0)
                    sb.Append(vbTab)
                    sb.Append(rgm.cProductGroups(PG).cProdSpec(SP).cSubType(AT).ProductType)
                Next
                sb.AppendLine()
                sb.Append("Age")
                For AT As Integer = 0 To rgm.cProductGroups(PG).cProdSpec(SP).cSubType.GetUpperBound(0)
                    sb.Append(vbTab)
                    sb.Append(rgm.cProductGroups(PG).cProdSpec(SP).cSubType(AT).SubType)
                Next
                sb.AppendLine()
                sb.Append("yrs")
                For AT As Integer = 0 To rgm.cProductGroups(PG).cProdSpec(SP).cSubType.GetUpperBound(0)
                    sb.Append(vbTab)
                Next
                sb.AppendLine()
                ' One row per data row, as read (cEconData is empty until the regime is shown).
                For YR As Integer = 0 To rgm.cEconDataPreOAF.GetUpperBound(0)
                    sb.Append(rgm.cEconDataPreOAF(YR).ID)

                    For AT As Integer = 0 To rgm.cProductGroups(PG).cProdSpec(SP).cSubType.GetUpperBound(0)
                        sb.Append(vbTab)
                        ' Needs an entry at every index of cEconDataPreOAF, which the row-count
                        ' repair in LoadRegimeFile provides.
                        sb.Append(rgm.cProductGroups(PG).cProdSpec(SP).cSubType(AT).dVolumePreOAF(YR))
                    Next
                    sb.AppendLine()
                Next
                sb.AppendLine()
            Next
        Next

        ' Raw *Data lines go back as loaded; CheckMissingRows reads them to find where the run
        ' ends.
        sb.AppendLine("*Data")
        For i As Integer = 0 To rgm.Data.GetUpperBound(0)
            sb.AppendLine(rgm.Data(i))
        Next
        sb.AppendLine()

    End Sub
    ''' <summary>
    ''' Shows the project Save As dialog. Note the inverted result: True means the user cancelled,
    ''' False means names were set. An accepted name is split at its last slash, so
    ''' "folder\name.ext" gives ProjectPath "folder\" and ProjectFilename "name.ext", and pathUser
    ''' moves to that folder.
    ''' </summary>
    Friend Function SetFileNames() As Boolean

        Dim path As String = pathUser
        ' The folder is created first, so the dialog can open in it.
        If Not Directory.Exists(path) Then Directory.CreateDirectory(path)

        Dim dlgFile As New SaveFileDialog
        dlgFile.DefaultExt = ExtFileName(7)
        dlgFile.Filter = "Dravolor Project (*" & ExtFileName(7) & ")|*" & ExtFileName(7)

        dlgFile.InitialDirectory = path

        Dim bRetVal As Boolean = False
        If dlgFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The extension at index 7 of ExtFileName is appended when the chosen name does not
            ' already end with it.
            If Not dlgFile.FileName.EndsWith(ExtFileName(7)) Then
                dlgFile.FileName += ExtFileName(7)
            End If
            Dim idx As Integer = dlgFile.FileName.LastIndexOfAny({"\"c, "/"c})
            ProjectFilename = dlgFile.FileName.Substring(idx + 1)
            ProjectPath = dlgFile.FileName.Substring(0, idx + 1)

            pathUser = ProjectPath
            frmDravolor.UpdateTitle()
            SaveUserPath()
        Else
            bRetVal = True
        End If
        dlgFile.Dispose()

        Return (bRetVal)
    End Function
    ''' <summary>
    ''' Shows the regime Save As dialog with two filters that share the regime extension. Filter 1
    ''' embeds the economics in the regime file; filter 2 saves the economics next to it under
    ''' ExtFileName(2). Returns True on cancel. On OK, the economics path follows the regime path,
    ''' and the economics name decides how SaveRegEcoFile writes the economics.
    ''' </summary>
    Friend Function SetFileNames(ByRef Eco As clsEconomics, ByRef Rgm As clsRegime) As Boolean

        Dim path As String = pathUser
        If Not Directory.Exists(path) Then Directory.CreateDirectory(path)

        Dim dlgFile As New SaveFileDialog
        dlgFile.DefaultExt = ExtFileName(1)
        dlgFile.Filter = "Regime File (*" & ExtFileName(1) & ")|*" & ExtFileName(1)
        dlgFile.Filter += "|Batch Mode - Regime and Economics separately (*" & ExtFileName(1) & ")|*" & ExtFileName(1)
        ' Preselects the separate-files filter when the economics already has its own file name.
        If Eco.Header.Name.EndsWith(ExtFileName(2)) Then
            dlgFile.FilterIndex = 2
        Else
            dlgFile.FilterIndex = 1
        End If
        dlgFile.Title = "Save"
        dlgFile.FileName = Rgm.filename
        ' An economics record with no folder yet opens the dialog in the user folder.
        If Eco.Header.Path = "" Then
            dlgFile.InitialDirectory = path
        Else
            dlgFile.InitialDirectory = Eco.Header.Path
        End If

        Dim bRetVal As Boolean = False
        If dlgFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not dlgFile.FileName.EndsWith(ExtFileName(1)) Then
                dlgFile.FileName += ExtFileName(1)
            End If
            Dim idx As Integer = dlgFile.FileName.LastIndexOfAny({"\"c, "/"c})
            Rgm.filename = dlgFile.FileName.Substring(idx + 1)
            Rgm.path = dlgFile.FileName.Substring(0, idx + 1)
            pathUser = Rgm.path

            Eco.Header.Path = Rgm.path
            Select Case dlgFile.FilterIndex
                Case 1
                    ' Giving the economics the regime's file name makes SaveRegEcoFile embed it.
                    Eco.Header.Name = Rgm.filename
                Case 2
                    ' Drops the last four characters, so "stand.rgm" becomes "stand" plus the
                    ' economics extension; this presumes a three-letter extension with its dot.
                    Eco.Header.Name = Rgm.filename.Substring(0, Rgm.filename.Length - 4) + ExtFileName(2)
            End Select
            SaveUserPath()
        Else
            bRetVal = True
        End If
        dlgFile.Dispose()

        Return (bRetVal)
    End Function

    ''' <summary>
    ''' Appends every discount set, comparison and regime found in the file to the current shared
    ''' arrays; nothing is cleared first. Under Option Compare Text, Select Case ignores case, so
    ''' the "*FILE" and "*PROJECT" headers written by SaveProject match "*File" and "*Project" here.
    ''' Afterwards the project name and path come from Filename, and both change counters are reset.
    ''' </summary>
    Friend Sub LoadProject(ByVal Filename As String)

        Dim fLines As String() = File.ReadAllLines(Filename)
        Dim curTopic As eFileTopic
        Dim TotalRegimeRows As Integer = 0
        For i As Integer = 0 To fLines.GetUpperBound(0)
            Dim ln As String = fLines(i).Trim
            ' Trimmed blank lines are skipped, so Substring(0, 1) below always has a character to
            ' read.
            If ln = "" Then Continue For
            ' Everything after an ENDOFFILE line is ignored.
            If ln.StartsWith("ENDOFFILE") Then Exit For
            Select Case ln.Substring(0, 1)
                Case "'"
                    Continue For
                Case "*"
                    Select Case ln
                        ' SaveProject writes this header last, so the dropdown and discount lists
                        ' are refreshed after all regimes and discount sets are in memory. The key
                        ' lines that follow are then passed to LoadProjectSection.
                        Case "*Project"
                            curTopic = eFileTopic.prjProject
                            frmDravolor.UpdateDropDown()
                            frmDravolor.RefreshDiscountAssumptionsList()
                        Case "*DiscountAssumptions"
                            curTopic = eFileTopic.prjDiscountAssumptions
                            ' Each header starts a new object, and its key lines feed the last
                            ' element of the array.
                            ReDim Preserve cDIS(cDIS.GetUpperBound(0) + 1)
                            cDIS(cDIS.GetUpperBound(0)) = New clsDiscountAssumptions
                        Case "*Compare"
                            curTopic = eFileTopic.prjCompare
                            ReDim Preserve cCompare(cCompare.GetUpperBound(0) + 1)
                            cCompare(cCompare.GetUpperBound(0)) = New clsCompare
                        ' The line after the header is the regime file name, and the regime's
                        ' topics start on the line after that. LoadRegimeFile returns the index of
                        ' the block's *EOF line, so setting i to it makes the loop continue just
                        ' past the block.
                        Case "*File"
                            Dim newEco As clsEconomics = Nothing
                            Dim newRgm As clsRegime = Nothing
                            Dim curEcoID As Integer = CreateNewRgmAndEco(newRgm, newEco)

                            i += 1
                            newRgm.filename = fLines(i).Trim
                            i += 1
                            Dim StartRGM As Integer = -1
                            Dim StartTCL As Integer = -1
                            ' TotalRegimeRows is the shared CT answer for the whole project, so
                            ' the missing-CT question is asked at most once, however many *File
                            ' blocks need it.
                            Dim IsLastRow As Integer = LoadRegimeFile(i, newRgm, fLines, StartRGM, StartTCL, TotalRegimeRows)
                            If StartTCL <> -1 Then
                                LoadTCL(newRgm.AppInfo, fLines, StartTCL)
                            Else
                                LoadTCL(newRgm.path, newRgm.AppInfo.AppType, newRgm.AppInfo)
                            End If

                            SetEcoFromRgm(newEco, newRgm)

                            ' Only embedded economics is read here; unlike LoadRgmEco, no sibling
                            ' economics file is looked for.
                            If StartRGM <> -1 Then
                                newEco.Header.Name = newRgm.filename
                                newEco.Header.Path = newRgm.path
                                LoadEcoFile(newEco, fLines, StartRGM)
                            End If
                            i = IsLastRow
                    End Select

                ' Content lines are routed by the last project header seen. Lines inside *File
                ' blocks never get here, because the index jumps past each block.
                Case Else
                    Select Case curTopic
                        Case eFileTopic.prjProject
                            LoadProjectSection(ln)
                        Case eFileTopic.prjDiscountAssumptions
                            LoadDiscountAssumptions(cDIS(cDIS.GetUpperBound(0)), ln)
                        Case eFileTopic.prjCompare
                            LoadCompare(cCompare(cCompare.GetUpperBound(0)), ln)
                    End Select
            End Select
        Next
        ' A name with no slash gives index -1, so ProjectPath becomes empty and ProjectFilename
        ' the whole string.
        ProjectFilename = Filename.Substring(Filename.LastIndexOfAny({"\"c, "/"c}) + 1)
        ProjectPath = Filename.Substring(0, Filename.LastIndexOfAny({"\"c, "/"c}) + 1)
        frmDravolor.UpdateTitle()
        ProjectChanges = 0
        CompareChanges = 0
    End Sub
    ''' <summary>
    ''' Returns True if the user cancels the file dialog or the file cannot be written, otherwise False.
    ''' </summary>
    Friend Function SaveProject(Optional ByVal ForceSaveAs As Boolean = False) As Boolean

        ' A project without a name, or an explicit Save As, shows the dialog first; a cancel
        ' returns True before anything is written.
        If ProjectFilename = "" OrElse ForceSaveAs Then
            If SetFileNames() Then
                Return True
            End If
            AddFileToRecent(ProjectPath & ProjectFilename)
        End If

        Dim sb As New System.Text.StringBuilder

        ' Only editable discount sets are saved, so sets that are not editable have to come from
        ' somewhere other than the project file on reload.
        For i As Integer = 0 To cDIS.GetUpperBound(0)
            If cDIS(i).Editable Then
                AddDiscountAssumptions(sb, cDIS(i))
            End If
        Next

        ' cRGM(i) is saved with cECO(i); CreateNewRgmAndEco keeps both arrays on the same indexes.
        ' Each block ends with *EOF, which LoadProject uses to resume after it.
        For i As Integer = 0 To cRGM.GetUpperBound(0)
            sb.AppendLine("*FILE")
            sb.AppendLine(cRGM(i).filename)
            WriteRGM(sb, cRGM(i))
            WriteTCL(sb, cRGM(i).AppInfo, False)
            WriteECO(sb, cECO(i))
            sb.AppendLine("*EOF")
            sb.AppendLine("")
        Next


        For i As Integer = 0 To cCompare.GetUpperBound(0)
            With cCompare(i)
                ' Comparisons marked by the Diference field are left out of the file.
                If Not .Diference Then
                    sb.AppendLine("*Compare")
                    sb.AppendLine("RegimeID=" & .RegID.ToString("0"))
                    sb.AppendLine("EcoID=" & cCompare(i).EcoID.ToString("0"))
                    sb.AppendLine("DiscountID=" & .DisID.ToString("0"))
                    sb.AppendLine("HarvestMode=" & CInt(.HarvMode).ToString("0"))
                    sb.AppendLine("HarvestRow=" & .HarvRow.ToString("0"))
                    sb.AppendLine("HarvestAge=" & .HarvAge.ToString)
                    sb.AppendLine("ProductID=" & .ProductID.ToString("0"))
                    sb.AppendLine("OAF1=" & .dOAF1.ToString)
                    sb.AppendLine("OAF2=" & .dOAF2.ToString)
                    sb.AppendLine("StandReplacement=" & .eEarlyStandReplacement.ToString)
                    sb.AppendLine("StandReplacementRegID=" & .eRegID.ToString("0"))
                    sb.AppendLine("StandReplacementProdID=" & .eProductID.ToString("0"))
                    sb.AppendLine("StandReplacementHarvestRow=" & .eHarvRowID.ToString("0"))
                    sb.AppendLine("StandReplacementBenefits=" & .eHarvBenefits.ToString("0.00"))
                    sb.AppendLine("StandReplacementCosts=" & .eHarvCosts.ToString("0.00"))
                    sb.AppendLine("StandReplacementSilvCosts=" & .eSilvCosts.ToString("0.00"))
                    sb.AppendLine("StandReplacementOverrideSilvi=" & .eOverrideSilv.ToString)
                    sb.AppendLine("StandReplacementOverrideHarv=" & .eOverrideHarv.ToString)
                    sb.AppendLine("")
                End If
            End With
        Next

        ' Written last, so LoadProject refreshes the form only after every regime has been read
        ' back.
        sb.AppendLine("*PROJECT")
        sb.AppendLine("curRgmID=" & curRgmID.ToString)
        sb.AppendLine("curDisID=" & curDisID.ToString)
        sb.AppendLine("")

        Try
            ' The old file is deleted and the whole text is written in one call. The change
            ' counters are reset only when that write succeeds.
            If File.Exists(ProjectPath & ProjectFilename) Then
                System.IO.File.Delete(ProjectPath & ProjectFilename)
            End If
            System.IO.File.WriteAllText(ProjectPath & ProjectFilename, sb.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SaveProject()")
            Return True
        End Try

        ProjectChanges = 0
        CompareChanges = 0

        Return (False)
    End Function

    ''' <summary>
    ''' Returns True if the user cancels the dialog or the file cannot be written.
    ''' </summary>
    Friend Function SaveRegEcoFile(ByRef eco As clsEconomics, ByRef rgm As clsRegime, ByVal ForceSaveAs As Boolean) As Boolean

        'ForceSaveAs=True if user clicks Save As
        Dim sb As New System.Text.StringBuilder

        ' Any missing folder or name, or an explicit Save As, shows the dialog; a cancel returns
        ' True.
        If eco.Header.Path = "" OrElse rgm.path = "" OrElse eco.Header.Name = "" OrElse ForceSaveAs Then
            If SetFileNames(eco, rgm) Then
                Return True
            End If
            AddFileToRecent(rgm.path & rgm.filename)
        End If

        WriteRGM(sb, rgm)
        WriteTCL(sb, rgm.AppInfo, False)
        ' The counter is captured before WriteECO zeroes it, so a failed write can restore the
        ' unsaved count.
        Dim iChanges As Integer = eco.ChangesSinceLastSave
        ' Equal names mean the economics lives inside the regime file, which is the filter 1
        ' choice in SetFileNames and the embedded case on load.
        If rgm.filename = eco.Header.Name Then
            WriteECO(sb, eco)
        End If

        Try
            If File.Exists(rgm.path + rgm.filename) Then
                System.IO.File.Delete(rgm.path + rgm.filename)
            End If
            System.IO.File.WriteAllText(rgm.path + rgm.filename, sb.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SaveRegEcoFile()")
            eco.ChangesSinceLastSave = iChanges
            Return True
        End Try

        ' Separate economics is written only after the regime file has been written successfully,
        ' because a failed write returns above.
        If rgm.filename <> eco.Header.Name Then
            SaveEcoFile(eco)
        End If

        Return (False)
    End Function
    ''' <summary>
    ''' Writes the economics topics in a fixed order and then marks the economics as saved. Callers
    ''' capture ChangesSinceLastSave beforehand, so they can put it back if the disk write fails.
    ''' </summary>
    Private Sub WriteECO(ByVal sb As System.Text.StringBuilder, ByVal eco As clsEconomics)

        AddFileInfo(eco, sb)
        AddUserFields(eco, sb)
        AddProductOverrides(eco, sb)

        eco.ChangesSinceLastSave = 0
    End Sub
    ''' <summary>
    ''' Writes the economics on its own to Header.Path plus Header.Name, with progress shown through
    ''' AddMsg. It refuses to write until a folder is set; SetFileNames sets it.
    ''' </summary>
    Friend Sub SaveEcoFile(ByRef eco As clsEconomics)

        If eco.Header.Path = "" Then
            AddMsg("Filename has not been set yet!", eMsgTyp.err)
            Exit Sub
        End If
        AddMsg("Saving: " + eco.Header.Name, eMsgTyp.info)

        Dim sb As New System.Text.StringBuilder

        Dim iChanges As Integer = eco.ChangesSinceLastSave
        WriteECO(sb, eco)

        Try
            If File.Exists(eco.Header.Path + eco.Header.Name) Then
                System.IO.File.Delete(eco.Header.Path + eco.Header.Name)
            End If
            System.IO.File.WriteAllText(eco.Header.Path & eco.Header.Name, sb.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SaveEcoFile()")
            eco.ChangesSinceLastSave = iChanges
            Exit Sub
        End Try
        AddMsg("Saved: " + eco.Header.Name, eMsgTyp.info)
    End Sub
    Private Sub LoadRegActivities(ByRef rgm As clsRegime, ByVal ln As String)


        ' Every line, comments included, is kept verbatim, because WriteRGM writes these lines
        ' back and getPCTCT scans them for thinning years.
        ReDim Preserve rgm.rgmActivities(rgm.rgmActivities.GetUpperBound(0) + 1)
        rgm.rgmActivities(rgm.rgmActivities.GetUpperBound(0)) = ln

        If ln.StartsWith("#") Then Return

        Dim lnParts As String() = ln.Split(vbTab)
        ' Applied lines need at least five tab fields: name, an unused field, the YES/NO/N/A/HIDE
        ' status, the year, another unused field, then optional key=value pairs from field 5 on.
        If lnParts.GetUpperBound(0) < 4 Then Return

        Dim ActName As String = lnParts(0).ToUpper.Trim
        ' "CT" rows are applied to the template named TTT_CT; getPCTCT still matches the raw "CT"
        ' name.
        If ActName = "CT" Then ActName = "TTT_CT"

        Dim Act As Integer = -1
        For i As Integer = 0 To cActTemp.GetUpperBound(0)
            If String.Compare(ActName, cActTemp(i).Name, True) = 0 Then
                Act = i
                Exit For
            End If
        Next

        ' Falls back to names that differ only by a trailing "1". "FERT1" can match a template
        ' named "FERT", and "SPACING" can match one named "SPACING1".
        If Act = -1 Then
            If ActName.EndsWith("1") Then
                For i As Integer = 0 To cActTemp.GetUpperBound(0)
                    If String.Compare(ActName, cActTemp(i).Name & "1", True) = 0 Then
                        Act = i
                        Exit For
                    End If
                Next
            Else
                For i As Integer = 0 To cActTemp.GetUpperBound(0)
                    If String.Compare(ActName & "1", cActTemp(i).Name, True) = 0 Then
                        Act = i
                        Exit For
                    End If
                Next

            End If
        End If
        If Act = -1 Then
            AddMsg("Couldn't find activity: " & ActName, eMsgTyp.warn)
            Return
        End If
        Dim [on] As String = lnParts(2).ToUpper
        Select Case [on]
            ' YES switches the activity on, stores its year when the template has a year variable,
            ' and maps each extra "key=value" field to the global "<ActName>_<key>". With ActName
            ' TTT_CT, "DENSITY=1200" sets TTT_CT_DENSITY to 1200.
            Case "YES"
                addRegimeValue(rgm, cActTemp(Act).gidActOn, "1", lnParts(2), True)
                If cActTemp(Act).gidYear <> -1 Then
                    addRegimeValue(rgm, cActTemp(Act).gidYear, lnParts(3), lnParts(3), True)
                End If
                For i As Integer = 5 To lnParts.GetUpperBound(0)
                    If lnParts(i).Contains("=") Then
                        ' Only the text between the first and second "=" is used as the value.
                        Dim lnGV As String() = lnParts(i).Split("="c)
                        For j As Integer = 0 To GlobalVars.GetUpperBound(0)
                            If String.Compare(GlobalVars(j).Name, ActName & "_" & lnGV(0), True) = 0 Then
                                addRegimeValue(rgm, j, lnGV(1), lnGV(1), True)
                                Exit For
                            End If
                        Next
                    End If
                Next
            Case "NO"
                addRegimeValue(rgm, cActTemp(Act).gidActOn, "0", lnParts(2), True)
            ' N/A stores nothing, so the value set earlier by SetEcoFromRgm, if any, stays.
            Case "N/A"
            Case "HIDE"
                addRegimeValue(rgm, cActTemp(Act).gidActOn, "HIDE", lnParts(2), True)
        End Select

        Return

    End Sub

    ''' <summary>
    ''' A "#" header line names the sections from field 1 on and recreates JobData with no rows.
    ''' Each numeric line then adds one column along the second dimension. Rows go into the last
    ''' dimension because ReDim Preserve can grow only that one, so the header must come before the
    ''' data lines.
    ''' </summary>
    Private Sub LoadRegJobs(ByRef rgm As clsRegime, ByVal ln As String)

        Dim lnParts As String() = ln.Split(vbTab)
        With rgm
            If lnParts(0).StartsWith("#") Then
                ReDim .JobSections(lnParts.GetUpperBound(0) - 1)
                ' An upper bound of -1 in the second dimension gives zero columns, so the first
                ' data line resizes it to one.
                ReDim .JobData(.JobSections.GetUpperBound(0), -1)
                For i As Integer = 0 To .JobSections.GetUpperBound(0)
                    .JobSections(i) = lnParts(i + 1)
                Next
            End If

            If IsNumeric(lnParts(0)) Then
                ReDim Preserve .JobData(.JobData.GetUpperBound(0), .JobData.GetUpperBound(1) + 1)
                For i As Integer = 0 To .JobSections.GetUpperBound(0)
                    ' Every section must have a field on each data line, and CDbl raises on text
                    ' that is not numeric.
                    .JobData(i, .JobData.GetUpperBound(1)) = CDbl(lnParts(i + 1))
                Next
            End If

        End With

    End Sub
    ''' <summary>
    ''' Lines with fewer than ten fields are ignored. A "#" line sets the species codes from field
    ''' 10 on; for example, 13 fields give three codes. A numeric first field adds a row with ten
    ''' fixed values plus one log volume per species code, where a missing or non-numeric field
    ''' gives 0. Rows start with eCT none; UpdateCTrows classifies them later.
    ''' </summary>
    Private Sub LoadRegData(ByRef rgm As clsRegime, ByVal ln As String)

        Dim lnParts As String() = ln.Split(vbTab)
        If lnParts.GetUpperBound(0) < 9 Then Return

        With rgm
            If lnParts(0).StartsWith("#") Then
                ReDim .cSpecCode(lnParts.GetUpperBound(0) - 10)
                For i As Integer = 0 To .cSpecCode.GetUpperBound(0)
                    .cSpecCode(i) = lnParts(10 + i)
                Next
            End If
            If IsNumeric(lnParts(0)) Then
                ReDim Preserve .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0) + 1)
                .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0)) = New clsEconData
                With .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0))
                    .eCT = eCTType.none
                    .ID = CDbl(lnParts(0))
                    .YearSinceDisturbance = CDbl(lnParts(1))
                    .Height = CDbl(lnParts(2))
                    .VolGross = CDbl(lnParts(3))
                    .VolMerch = CDbl(lnParts(4))
                    .StemsGross = CDbl(lnParts(5))
                    .StemsMerch = CDbl(lnParts(6))
                    .VptGross = CDbl(lnParts(7))
                    .VptMerch = CDbl(lnParts(8))
                    .LRF = CDbl(lnParts(9))
                End With
                ' Sized from the most recent header, so a data row always has one log volume per
                ' known species code, whatever its own field count.
                ReDim Preserve .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0)).LogVolBySpec(.cSpecCode.GetUpperBound(0))
                For a As Integer = 0 To .cSpecCode.GetUpperBound(0)
                    .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0)).LogVolBySpec(a) = 0
                    If lnParts.GetUpperBound(0) >= 10 + a AndAlso IsNumeric(lnParts(10 + a)) Then
                        .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0)).LogVolBySpec(a) = CDbl(lnParts(10 + a))
                    End If
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' The first field, trimmed and upper-cased, chooses the setting. Anything that is not a
    ''' built-in key is matched by name, ignoring case, against GlobalVars and stored with
    ''' addRegimeValue.
    ''' </summary>
    Private Sub LoadRegVars(ByRef Rgm As clsRegime, ByVal ln As String)

        Dim lnParts As String() = ln.Split(vbTab)

        Dim varName As String = lnParts(0).Trim.ToUpper

        With Rgm

            ' Four or more fields give the model path and name directly, and three fields give the
            ' path with the name derived from the title. Two fields derive both, with the path
            ' built under pathRoot.
            If varName = "GYMODEL" Then
                .GYModelTitle = lnParts(1)
                If lnParts.GetUpperBound(0) > 2 Then
                    .GYModelPath = lnParts(2)
                    .GYModelName = lnParts(3)
                ElseIf lnParts.GetUpperBound(0) > 1 Then
                    .GYModelPath = lnParts(2)
                    Select Case .GYModelTitle.ToLower
                        Case "tass"
                            .GYModelName = "TASS_III"
                        Case "BatchTIPSY Composer"
                            .GYModelName = "TIPSYbtc"
                        Case Else
                            .GYModelName = "wintipsy"
                    End Select
                Else
                    Select Case .GYModelTitle.ToLower
                        Case "tass"
                            .GYModelName = "TASS_III"
                            .GYModelPath = pathRoot + "TASS\TASS_III.exe"
                        Case "BatchTIPSY Composer"
                            .GYModelName = "TIPSYbtc"
                            .GYModelPath = pathRoot + "BTC\TIPSYbtc.exe"
                        Case Else
                            .GYModelName = "wintipsy"
                            .GYModelPath = pathRoot + "TIPSY\wintipsy.exe"
                    End Select
                End If
                ' The icon is taken from the model executable only when that file exists;
                ' otherwise it is cleared.
                If File.Exists(.GYModelPath) Then
                    .GYModelIcon = Drawing.Icon.ExtractAssociatedIcon(.GYModelPath)
                Else
                    .GYModelIcon = Nothing
                End If
            ElseIf varName = "REGIONCODE" Then
                setRegionCode(lnParts(1), .cLocation)
            ElseIf varName = "DISTRICTCODE" Then
                setDistrictCode(lnParts(1), .cLocation)
            ElseIf varName = "BEC" Then
                .cLocation.BecCode = lnParts(1)
            ElseIf varName = "SLOPE" Then
                If IsNumeric(lnParts(1)) Then
                    .cLocation.Slope = CDbl(lnParts(1))
                End If
            ElseIf varName = "OAF1" Then
                If IsNumeric(lnParts(1)) Then
                    .cLocation.OAF1 = CDbl(lnParts(1))
                End If
            ElseIf varName = "OAF2" Then
                If IsNumeric(lnParts(1)) Then
                    .cLocation.OAF2 = CDbl(lnParts(1))
                End If
            ElseIf varName = "MERCHLIMIT" Then
                If IsNumeric(lnParts(1)) Then
                    .cInfo.MerchLimit = CDbl(lnParts(1))
                End If
            ElseIf varName = "AREA" Then
                If IsNumeric(lnParts(1)) Then
                    .cInfo.Area = CDbl(lnParts(1))
                End If
            ElseIf varName = "BASEYEAR" Then
                ' BASEYEAR, AGE and ESTABLISHED all set AgeAtBaseYear, so whichever comes last in
                ' the file decides it. ESTABLISHED sets it to the current year minus the
                ' established year.
                If IsNumeric(lnParts(1)) Then
                    .cInfo.AgeAtBaseYear = CInt(lnParts(1))
                End If
            ElseIf varName = "AGE" Then
                If IsNumeric(lnParts(1)) Then
                    .cInfo.AgeAtBaseYear = CInt(lnParts(1))
                End If
            ElseIf varName = "ESTABLISHED" Then
                If IsNumeric(lnParts(1)) Then
                    .cInfo.iEstablished = CInt(lnParts(1))
                    .cInfo.AgeAtBaseYear = Now.Year - .cInfo.iEstablished
                End If
            Else
                ' There is no Exit For, so every global with a matching name receives the value.
                For i As Integer = 0 To GlobalVars.GetUpperBound(0)
                    If String.Compare(GlobalVars(i).Name, lnParts(0).Trim, True) = 0 Then
                        addRegimeValue(Rgm, i, lnParts(1), "", True)
                    End If
                Next
            End If


        End With

    End Sub
    ''' <summary>
    ''' Handles one line of a *Product block as a state machine. ProductRow is reset to 0 at the
    ''' header and counts lines: 1 is group and species, 2 product types, 3 subtypes and link name,
    ''' 4 link unit, and later lines are volume rows. State stays in the ByRef arguments between
    ''' calls. An unknown species sets curTopic to None, so the rest of the block is ignored. New
    ''' product types and subtypes are added to the shared catalogs, and a new subtype sets
    ''' NewProducts.
    ''' </summary>
    Private Sub LoadRegProduct(ByRef rgm As clsRegime, ByVal ln As String, ByRef curProdGrp As Integer, ByRef curProdSpec As Integer, ByRef amtType As Integer, ByRef ProductRow As Integer, ByRef NewProducts As Boolean, ByRef curTopic As eFileTopic)

        Dim OldProductGroupName() As String = {"Degraded Lumber", "Graded Lumber", "Lumber & Chips"}
        Dim OldProductGroupName2() As String = {"Degraded Lumber & Residuals", "Graded Lumber & Residuals", "Lumber & Residuals"}
        Dim NewProductGroupName() As String = {"Lumber & Mill Residues|JW Adjusted", "Lumber & Mill Residues|Pre Adjustments", "Lumber & Mill Residues|#2 & Better"}

        With rgm

            Dim lnParts As String() = ln.Split(vbTab)
            ProductRow += 1
            Select Case ProductRow
                Case 1

                    Dim PROD As String = lnParts(0).Trim
                    curProdGrp = -1

                    'Translate lumber names
                    For i As Integer = 0 To NewProductGroupName.GetUpperBound(0)
                        If (String.Compare(PROD, OldProductGroupName(i), True) = 0) OrElse (String.Compare(PROD, OldProductGroupName2(i), True) = 0) Then
                            PROD = NewProductGroupName(i)
                            Exit For
                        End If
                    Next
                    If PROD.Contains("|") Then
                        PROD = PROD.Replace("|", " (") & ")"
                    End If


                    ' An existing group with the same name is reused, so several species blocks
                    ' gather under one group.
                    For i As Integer = 0 To .cProductGroups.GetUpperBound(0)
                        If String.Compare(.cProductGroups(i).Name, PROD, True) = 0 Then
                            curProdGrp = i
                            Exit For
                        End If
                    Next
                    If curProdGrp = -1 Then
                        curProdGrp = .cProductGroups.GetUpperBound(0) + 1
                        ReDim Preserve .cProductGroups(curProdGrp)
                        .cProductGroups(curProdGrp) = New clsProductGroup
                        .cProductGroups(curProdGrp).Name = PROD
                        ReDim .cProductGroups(curProdGrp).cProdSpec(-1)
                    End If

                    Dim PRO As String = lnParts(1).Trim
                    Dim curProd As Integer = -1
                    If String.Compare(PRO, "Acb", True) = 0 Then
                        AddMsg(rgm.filename & " - Species Code 'Acb' converted to 'at' ", eMsgTyp.warn)
                        PRO = "at"
                    End If

                    For i As Integer = 0 To cSpecies.GetUpperBound(0)

                        If String.Compare(cSpecies(i).code, PRO, True) = 0 Then
                            curProd = i
                            Exit For
                        End If
                    Next
                    If curProd = -1 Then
                        AddMsg(rgm.filename & " - Species Code " + PRO + " in regime not found in Products.txt", eMsgTyp.warn)
                        curTopic = eFileTopic.None
                    Else
                        ' Each species block adds a new species entry to its group, starting with
                        ' no subtypes.
                        curProdSpec = .cProductGroups(curProdGrp).cProdSpec.GetUpperBound(0) + 1
                        ReDim Preserve .cProductGroups(curProdGrp).cProdSpec(curProdSpec)
                        .cProductGroups(curProdGrp).cProdSpec(curProdSpec) = New clsProdSpec
                        .cProductGroups(curProdGrp).cProdSpec(curProdSpec).Species = cSpecies(curProd).code
                        .cProductGroups(curProdGrp).cProdSpec(curProdSpec).SpeciesID = curProd
                        ReDim .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(-1)
                    End If
                Case 2
                    ' Field 0 is the label, so the last subtype index is the field count minus
                    ' two. "Link\tSawlog\tPulp" gives amtType 1, that is, two subtypes.
                    amtType = lnParts.GetUpperBound(0) - 1
                    ReDim Preserve .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(amtType)
                    For i As Integer = 0 To amtType
                        Dim ProdName As String = lnParts(i + 1).Trim
                        ' Renames are case-sensitive substring swaps: "Residual" becomes "Mill
                        ' Residues", and "degrade" is removed before trimming.
                        If ProdName.Contains("Residual") Then ProdName = ProdName.Replace("Residual", "Mill Residues") 'Change Residual to Mill Residues
                        If ProdName.Contains("degrade") Then ProdName = ProdName.Replace("degrade", "").Trim 'Change degrade "Molder degrade" to "Molder"

                        .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i) = New clsSubType
                        ReDim .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).dVolumePreOAF(-1)
                        .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).ProductTypeID = -1

                        Dim curProd As Integer = -1
                        For j As Integer = 0 To cProductTypes.GetUpperBound(0)
                            If String.Compare(cProductTypes(j).Name, ProdName, True) = 0 Then
                                curProd = j
                                Exit For
                            End If
                        Next
                        ' An unknown product type is appended to the catalog under a temporary
                        ' "USER SPECIFIED" category. The category is created only when the last
                        ' one is not already temporary, so later unknown types share it.
                        ' cProductCategory must hold at least one element.
                        If curProd = -1 Then
                            curProd = cProductTypes.GetUpperBound(0) + 1
                            ReDim Preserve cProductTypes(curProd)
                            cProductTypes(curProd) = New clsProductType
                            With cProductTypes(curProd)
                                .Name = ProdName
                                If Not cProductCategory(cProductCategory.GetUpperBound(0)).isTemp Then
                                    ReDim Preserve cProductCategory(cProductCategory.GetUpperBound(0) + 1)
                                    cProductCategory(cProductCategory.GetUpperBound(0)) = New clsProductCategory
                                    With cProductCategory(cProductCategory.GetUpperBound(0))
                                        .isTemp = True
                                        .fmtString = ""
                                        .Name = "USER SPECIFIED"
                                    End With
                                End If
                                .cCategory = cProductCategory(cProductCategory.GetUpperBound(0))
                            End With
                        End If

                        If curProd <> -1 Then
                            .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).ProductTypeID = curProd
                            .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).ProductType = cProductTypes(curProd).Name
                            .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).ProductCategory = cProductTypes(curProd).cCategory
                        End If
                    Next
                Case 3
                    For i As Integer = 0 To amtType
                        Dim SubTypeName As String = lnParts(i + 1).Trim
                        ' The label in field 0 of this row is kept as the group's link name.
                        .cProductGroups(curProdGrp).LinkName = lnParts(0).Trim
                        If String.Compare(SubTypeName, "Shaving", True) = 0 Then
                            SubTypeName = "Shavings"
                        End If

                        .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).SubTypeID = -1
                        Dim curProd As Integer = .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).ProductTypeID
                        If curProd <> -1 Then
                            Dim curSubType As Integer = -1
                            For j As Integer = 0 To cProductTypes(curProd).SubType.GetUpperBound(0)
                                If String.Compare(cProductTypes(curProd).SubType(j).Name, SubTypeName, True) = 0 Then
                                    curSubType = j
                                    Exit For
                                End If
                            Next
                            ' An unknown subtype is added to its product type with a zero value
                            ' for every species. Flagging NewProducts makes LoadRegimeFile resize
                            ' the overrides of every economics record.
                            If curSubType = -1 Then
                                curSubType = cProductTypes(curProd).SubType.GetUpperBound(0) + 1
                                ReDim Preserve cProductTypes(curProd).SubType(curSubType)
                                cProductTypes(curProd).SubType(curSubType) = New clsSubTypeValue
                                cProductTypes(curProd).SubType(curSubType).Name = SubTypeName
                                ReDim Preserve cProductTypes(curProd).SubType(curSubType).Value(cSpecies.GetUpperBound(0))
                                For j As Integer = 0 To cSpecies.GetUpperBound(0)
                                    cProductTypes(curProd).SubType(curSubType).Value(j) = 0
                                Next
                                NewProducts = True
                            End If
                            If curSubType <> -1 Then
                                .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).SubTypeID = curSubType
                                .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).SubType = cProductTypes(.cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).ProductTypeID).SubType(curSubType).Name
                            End If
                        End If
                    Next
                Case 4
                    .cProductGroups(curProdGrp).LinkUnit = lnParts(0).Trim
                ' Each volume row adds one entry to every subtype. A missing field or "--" leaves
                ' the Double default of 0, and any other field must be numeric for CDbl.
                Case Else
                    For i As Integer = 0 To amtType

                        ReDim Preserve .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).dVolumePreOAF(.cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).dVolumePreOAF.GetUpperBound(0) + 1)
                        If lnParts.GetUpperBound(0) >= i + 1 AndAlso lnParts(i + 1) <> "--" Then
                            .cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).dVolumePreOAF(.cProductGroups(curProdGrp).cProdSpec(curProdSpec).cSubType(i).dVolumePreOAF.GetUpperBound(0)) = CDbl(lnParts(i + 1))
                        End If

                    Next
            End Select

        End With

    End Sub
    ''' <summary>
    ''' Collects the years of thinning activities that are switched on. Lines named "CT" are
    ''' commercial and lines named "PCT" are not, both matched ignoring case, with the year taken
    ''' from field 3. The raw activity lines are scanned, so "#" lines take part as well.
    ''' </summary>
    Private Sub getPCTCT(ByVal rgm As clsRegime, ByRef cPCTCT As clsCTPCT())

        cPCTCT = {}
        For Each RGM_Line As String In rgm.rgmActivities
            Dim lnParts As String() = RGM_Line.Split(vbTab)
            If String.Compare(lnParts(0), "CT", True) = 0 AndAlso String.Compare(lnParts(2), "YES", True) = 0 Then
                ReDim Preserve cPCTCT(cPCTCT.GetUpperBound(0) + 1)
                cPCTCT(cPCTCT.GetUpperBound(0)) = New clsCTPCT
                cPCTCT(cPCTCT.GetUpperBound(0)).Year = CDbl(lnParts(3))
                cPCTCT(cPCTCT.GetUpperBound(0)).Commercial = True
            End If
            If String.Compare(lnParts(0), "PCT", True) = 0 AndAlso String.Compare(lnParts(2), "YES", True) = 0 Then
                ReDim Preserve cPCTCT(cPCTCT.GetUpperBound(0) + 1)
                cPCTCT(cPCTCT.GetUpperBound(0)) = New clsCTPCT
                cPCTCT(cPCTCT.GetUpperBound(0)).Year = CDbl(lnParts(3))
                cPCTCT(cPCTCT.GetUpperBound(0)).Commercial = False
            End If
        Next

    End Sub
    ''' <summary>
    ''' Parses regime topics from StartLine and returns the index of the first *EOF line. Economics
    ''' and column-layout topics are not parsed here; only the index of the first of each is stored,
    ''' and only while it is still -1, so callers pass -1. Plot-layout lines are kept in PlotsyNone.
    ''' After the loop come the product-override resize, CT-row handling, the missing-row check and
    ''' the product row-count repair.
    ''' </summary>
    Friend Function LoadRegimeFile(StartLine As Integer, ByRef rgm As clsRegime, ByRef Lnes As String(), ByRef StartECO As Integer, ByRef StartTCL As Integer, ByRef iFixRegimeCTrow As Integer) As Integer

        Dim fileTopic As eFileTopic
        Dim bLoadProduct As Boolean = False
        Dim curProdGrp As Integer = -1
        Dim curProdSpec As Integer = -1
        Dim amtType As Integer = -1
        Dim ProductRow As Integer = -1
        With rgm

            ' The collection arrays are emptied, so parsing fills them from scratch.
            ReDim .cProductGroups(-1)
            ReDim .Data(-1)
            ReDim .RunInfo(-1)
            ReDim .PlotsyNone(-1)
            ReDim .rgmActivities(-1)
            .ShortHeader = ""


            For i As Integer = StartLine To Lnes.GetUpperBound(0)
                Dim ln As String = Lnes(i).Trim
                ' Inside the header, blank lines become line breaks and leading spaces are kept by
                ' using TrimEnd only.
                If fileTopic = eFileTopic.datHeader Then
                    If ln = "" Then
                        .Header += vbCrLf
                        Continue For
                    End If
                    ln = Lnes(i).TrimEnd()
                End If

                If ln = "" Then Continue For
                Select Case ln.Substring(0, 1)
                    Case "'"
                        Continue For
                    Case "*"
                        Select Case ln
                            ' Returning here skips the post-processing after the loop, so that
                            ' work runs only when the lines run out without a *EOF.
                            Case "*EOF"
                                Return i
                            Case "*AppType"
                                fileTopic = eFileTopic.datAppType
                            Case "*XAxisColID"
                                fileTopic = eFileTopic.datXAxisColID
                            Case "*Run"
                                fileTopic = eFileTopic.datInfo
                            Case "*Header"
                                fileTopic = eFileTopic.datHeader
                            Case "*ShortHeader"
                                fileTopic = eFileTopic.regShortHeader
                            Case "*Data"
                                fileTopic = eFileTopic.datData
                            Case "*ColID"
                                fileTopic = eFileTopic.datColID
                            Case "*View"
                                fileTopic = eFileTopic.None
                            Case "*Graph", "*Series", "*HeadFoot", "*Notes", "*Axis", "*Columns"
                                fileTopic = eFileTopic.Plotsy
                            Case "*colours", "*fonts", "*linetypes"
                                fileTopic = eFileTopic.Plotsy
                            Case "*Product"
                                fileTopic = eFileTopic.regProduct
                                ' Reset here so that LoadRegProduct treats the next line as row 1
                                ' of the new block.
                                ProductRow = 0
                            Case "*DravolorData", "*EconomistData"
                                fileTopic = eFileTopic.regData
                            Case "*DravolorVars", "*EconomistVars"
                                fileTopic = eFileTopic.regVars
                            Case "*Activities"
                                fileTopic = eFileTopic.regActivities
                            Case "*JobsData"
                                fileTopic = eFileTopic.regJobs
                            ' Economics topics are left for LoadEcoFile, which starts from the
                            ' stored line; None makes their content lines be skipped here.
                            Case "*FileInfo", "*UserFields", "*Regime", "*ProductOverrides", "*ProductAdjustments"
                                If StartECO = -1 Then
                                    StartECO = i
                                End If
                                fileTopic = eFileTopic.None
                            Case "*HEADERS", "*COLUMNS", "*GROUPS"
                                If StartTCL = -1 Then
                                    StartTCL = i
                                End If
                                fileTopic = eFileTopic.None
                            Case Else
                                AddMsg("TOPIC not found:" & ln, eMsgTyp.warn)
                                fileTopic = eFileTopic.None
                        End Select
                        ' Header lines of plot-layout topics are kept in PlotsyNone alongside
                        ' their content lines.
                        If fileTopic = eFileTopic.datColID OrElse fileTopic = eFileTopic.Plotsy Then
                            ReDim Preserve .PlotsyNone(.PlotsyNone.GetUpperBound(0) + 1)
                            .PlotsyNone(.PlotsyNone.GetUpperBound(0)) = ln
                        End If
                        Continue For
                    Case Else
                        Select Case fileTopic
                            Case eFileTopic.datAppType
                                .AppInfo.AppType = ln
                            Case eFileTopic.datColID, eFileTopic.Plotsy
                                ReDim Preserve .PlotsyNone(.PlotsyNone.GetUpperBound(0) + 1)
                                .PlotsyNone(.PlotsyNone.GetUpperBound(0)) = ln
                            Case eFileTopic.datData
                                ReDim Preserve .Data(.Data.GetUpperBound(0) + 1)
                                .Data(.Data.GetUpperBound(0)) = ln
                            Case eFileTopic.regActivities
                                LoadRegActivities(rgm, ln)
                                Continue For
                            Case eFileTopic.regShortHeader
                                .ShortHeader += ln + vbCrLf
                            Case eFileTopic.regJobs
                                LoadRegJobs(rgm, ln)
                                Continue For
                            Case eFileTopic.regData
                                LoadRegData(rgm, ln)
                                Continue For
                            Case eFileTopic.regVars
                                LoadRegVars(rgm, ln)
                                Continue For
                            Case eFileTopic.regProduct
                                LoadRegProduct(rgm, ln, curProdGrp, curProdSpec, amtType, ProductRow, bLoadProduct, fileTopic)
                                Continue For
                            Case eFileTopic.datInfo
                                ReDim Preserve .RunInfo(.RunInfo.GetUpperBound(0) + 1)
                                ' Colon-separated parts are joined with "|", so "Report-End: 100"
                                ' is stored as "Report-End|100".
                                Dim tmp() As String = ln.Split(":"c)
                                .RunInfo(.RunInfo.GetUpperBound(0)) = tmp(0).Trim
                                For j As Integer = 1 To tmp.GetUpperBound(0)
                                    .RunInfo(.RunInfo.GetUpperBound(0)) += "|" & tmp(j).Trim
                                Next
                            Case eFileTopic.datHeader
                                .Header += ln & vbCrLf
                        End Select
                End Select
            Next

            ' New subtypes change the shape of product overrides, so every economics record is
            ' resized, not only this regime's.
            If bLoadProduct Then
                For i As Integer = 0 To cECO.GetUpperBound(0)
                    resizeOverrides(cECO(i))
                Next
            End If

            ' CT repair runs before the row-count check, because it can append a rebuilt CT row to
            ' cEconDataPreOAF and extend product arrays for that row.
            UpdateCTrows(rgm, iFixRegimeCTrow)
            CheckMissingRows(rgm)

            ' Any subtype whose volume array does not end at the last row index is resized to
            ' match (padded with 0 or cut), and its whole group is marked for removal.
            Dim maxRowAge As Integer = .cEconDataPreOAF.GetUpperBound(0)
            Dim TotalRegimeRows As Integer = 0
            Dim ProductRowsFixed(.cProductGroups.GetUpperBound(0)) As Boolean
            For i As Integer = 0 To .cProductGroups.GetUpperBound(0)
                ProductRowsFixed(i) = False
                For j As Integer = 0 To .cProductGroups(i).cProdSpec.GetUpperBound(0)
                    For k As Integer = 0 To .cProductGroups(i).cProdSpec(j).cSubType.GetUpperBound(0)
                        If maxRowAge <> rgm.cProductGroups(i).cProdSpec(j).cSubType(k).dVolumePreOAF.GetUpperBound(0) Then
                            ReDim Preserve rgm.cProductGroups(i).cProdSpec(j).cSubType(k).dVolumePreOAF(maxRowAge)
                            TotalRegimeRows = TotalRegimeRows + 1
                            ProductRowsFixed(i) = True
                        End If
                    Next
                Next
            Next
            If TotalRegimeRows > 0 Then
                Dim msg As String = ""
                Dim idx As Integer = 0
                For i As Integer = 0 To rgm.cProductGroups.GetUpperBound(0)
                    If ProductRowsFixed(i) Then
                        idx += 1
                        msg += vbCrLf & "   " & idx.ToString("0") & ". " & .cProductGroups(i).Name
                    End If
                    ' Unmarked groups are shifted down over marked ones. For groups A, B (marked)
                    ' and C, C moves to index 1, and the final ReDim leaves A and C.
                    If Not ProductRowsFixed(i) AndAlso idx > 0 Then
                        rgm.cProductGroups(i - idx) = rgm.cProductGroups(i)
                    End If
                Next
                ReDim Preserve rgm.cProductGroups(rgm.cProductGroups.GetUpperBound(0) - idx)
                .Header += "Some Product Groups in this regime file didn't contain the correct number of rows and were deleted:" & msg
                MessageBox.Show("Some Product Groups in the regime file '" & rgm.filename & "' didn't contain the correct number of rows and were deleted:" & msg, "Product Rows", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If

        End With
    End Function
    ''' <summary>
    ''' Treats a row whose age does not rise by at least 0.0001 over the previous row as a thinning
    ''' boundary. Equal ages are separated by moving the earlier row down 0.00001. A boundary whose
    ''' age equals a thinning year is tagged PreCT/PostCT or PrePCT/PostPCT, and a later row with
    ''' the same age is tagged CT. When CT rows are missing, it can rebuild them as Pre minus Post.
    ''' </summary>
    Private Sub UpdateCTrows(ByVal rgm As clsRegime, ByRef iFixRegimeCTrow As Integer)

        Dim cPCTCT() As clsCTPCT = {}
        getPCTCT(rgm, cPCTCT)

        For i As Integer = 1 To rgm.cEconDataPreOAF.GetUpperBound(0)
            ' Only untagged rows are tested. Falling ages also pass this test, but are only tagged
            ' when they equal a thinning year.
            If rgm.cEconDataPreOAF(i).eCT = eCTType.none AndAlso rgm.cEconDataPreOAF(i).YearSinceDisturbance - rgm.cEconDataPreOAF(i - 1).YearSinceDisturbance < 0.0001 Then
                If rgm.cEconDataPreOAF(i).YearSinceDisturbance = rgm.cEconDataPreOAF(i - 1).YearSinceDisturbance Then
                    ' Ages 40 and 40 become 39.99999 and 40, so the post-thinning row keeps the
                    ' exact activity year for the equality test below.
                    rgm.cEconDataPreOAF(i - 1).YearSinceDisturbance = rgm.cEconDataPreOAF(i).YearSinceDisturbance - 0.00001
                End If

                rgm.cEconDataPreOAF(i).CTid = -1

                For Each ct As clsCTPCT In cPCTCT
                    If ct.Year = rgm.cEconDataPreOAF(i).YearSinceDisturbance Then

                        If ct.Commercial Then
                            rgm.cEconDataPreOAF(i).eCT = eCTType.PostCT 'Post CT
                            rgm.cEconDataPreOAF(i - 1).eCT = eCTType.PreCT 'Pre CT
                            ' Searches from the end for a row after i with the same age, because
                            ' the removed-volume row follows the growth rows; the post row records
                            ' its index in CTid.
                            For j As Integer = rgm.cEconDataPreOAF.GetUpperBound(0) To i + 1 Step -1
                                If Math.Abs(rgm.cEconDataPreOAF(i).YearSinceDisturbance - rgm.cEconDataPreOAF(j).YearSinceDisturbance) < 0.0001 Then
                                    rgm.cEconDataPreOAF(j).eCT = eCTType.CT
                                    rgm.cEconDataPreOAF(i).CTid = j
                                    Exit For
                                End If
                            Next
                        Else
                            rgm.cEconDataPreOAF(i).eCT = eCTType.PostPCT 'Post PCT
                            rgm.cEconDataPreOAF(i - 1).eCT = eCTType.PrePCT 'Pre PCT
                        End If

                    End If
                Next

            End If

        Next


        ' Counts rows per eCT value, using the value as the array index.
        Dim aStates(5) As Integer
        For i As Integer = 0 To rgm.cEconDataPreOAF.GetUpperBound(0)
            aStates(rgm.cEconDataPreOAF(i).eCT) += 1
        Next
        ' More Pre rows than CT rows, with Pre and Post counts equal, means every thinning has its
        ' boundary but some lack the removed-volume row.
        If aStates(eCTType.CT) < aStates(eCTType.PreCT) AndAlso aStates(eCTType.PreCT) = aStates(eCTType.PostCT) Then
            ' The answer is stored only on the first encounter: 2 for Yes and 1 for No. Later
            ' regimes sharing this variable reuse it without asking.
            If iFixRegimeCTrow = 0 Then
                Dim res As DialogResult = MessageBox.Show("Some CT (Commercial Thin) data was not in the Regime file. If you are using TIPSY please make sure the 'CT Pre/Post data' is checked in the Preferences menu." & vbCrLf & vbCrLf & "Select 'Yes' to have Dravolor estimate the CT removed by comparing the Pre CT run from the Post CT run.",
                  "CT Data Missing",
                 MessageBoxButtons.YesNo,
                 MessageBoxIcon.Exclamation,
                 MessageBoxDefaultButton.Button1)

                If res = DialogResult.Yes Then
                    iFixRegimeCTrow = 2
                Else
                    iFixRegimeCTrow = 1
                End If
            End If
            If iFixRegimeCTrow = 2 Then

                For i As Integer = 0 To rgm.cEconDataPreOAF.GetUpperBound(0)
                    Dim k As Integer = i
                    ' Every Pre row followed directly by a Post row gets a CT row. An existing one
                    ' is found by the Post row's age, and a new one is appended otherwise.
                    If rgm.cEconDataPreOAF(i).eCT = eCTType.PreCT AndAlso i < rgm.cEconDataPreOAF.GetUpperBound(0) AndAlso rgm.cEconDataPreOAF(i + 1).eCT = eCTType.PostCT Then
                        Dim a1 As Integer = i + 1
                        Dim a2 As Integer = -1
                        For b As Integer = rgm.cEconDataPreOAF.GetUpperBound(0) To i + 2 Step -1
                            If rgm.cEconDataPreOAF(b).eCT = eCTType.CT AndAlso rgm.cEconDataPreOAF(a1).YearSinceDisturbance = rgm.cEconDataPreOAF(b).YearSinceDisturbance Then
                                a2 = b
                                Exit For
                            End If
                        Next
                        If a2 = -1 Then
                            a2 = rgm.cEconDataPreOAF.GetUpperBound(0) + 1
                            ReDim Preserve rgm.cEconDataPreOAF(a2)
                            rgm.cEconDataPreOAF(a2) = New clsEconData
                            ' The Pre row, the Post row and the new row all point to the new
                            ' index, so a rebuilt CT row links to itself; CheckMissingRows relies
                            ' on this.
                            rgm.cEconDataPreOAF(k).CTid = a2
                            rgm.cEconDataPreOAF(a1).CTid = a2
                            rgm.cEconDataPreOAF(a2).eCT = eCTType.CT
                            rgm.cEconDataPreOAF(a2).CTid = rgm.cEconDataPreOAF(k).CTid
                            rgm.cEconDataPreOAF(a2).ID = rgm.cEconDataPreOAF(k).ID
                            rgm.cEconDataPreOAF(a2).YearSinceDisturbance = rgm.cEconDataPreOAF(k).YearSinceDisturbance
                            rgm.cEconDataPreOAF(a2).Height = rgm.cEconDataPreOAF(k).Height
                            ' Removed amounts are Pre minus Post. For example, gross volumes of
                            ' 350 and 250 give 100, and stem counts of 1200 and 800 give 400, so
                            ' gross VPT is 0.25.
                            rgm.cEconDataPreOAF(a2).VolGross = rgm.cEconDataPreOAF(k).VolGross - rgm.cEconDataPreOAF(a1).VolGross
                            rgm.cEconDataPreOAF(a2).VolMerch = rgm.cEconDataPreOAF(k).VolMerch - rgm.cEconDataPreOAF(a1).VolMerch
                            rgm.cEconDataPreOAF(a2).StemsGross = rgm.cEconDataPreOAF(k).StemsGross - rgm.cEconDataPreOAF(a1).StemsGross
                            rgm.cEconDataPreOAF(a2).StemsMerch = rgm.cEconDataPreOAF(k).StemsMerch - rgm.cEconDataPreOAF(a1).StemsMerch
                            ' With equal Pre and Post stem counts, the division gives a non-finite
                            ' Double rather than raising.
                            rgm.cEconDataPreOAF(a2).VptGross = rgm.cEconDataPreOAF(a2).VolGross / rgm.cEconDataPreOAF(a2).StemsGross
                            rgm.cEconDataPreOAF(a2).VptMerch = rgm.cEconDataPreOAF(a2).VolMerch / rgm.cEconDataPreOAF(a2).StemsMerch
                            rgm.cEconDataPreOAF(a2).LRF = 0
                            ReDim rgm.cEconDataPreOAF(a2).LogVolBySpec(rgm.cEconDataPreOAF(a1).LogVolBySpec.GetUpperBound(0))
                            For s As Integer = 0 To rgm.cEconDataPreOAF(a2).LogVolBySpec.GetUpperBound(0)
                                rgm.cEconDataPreOAF(a2).LogVolBySpec(s) = rgm.cEconDataPreOAF(k).LogVolBySpec(s) - rgm.cEconDataPreOAF(a1).LogVolBySpec(s)
                            Next
                            ' Product volumes for the new row use the same Pre minus Post rule,
                            ' and only arrays that do not yet reach the new index are extended.
                            For b As Integer = 0 To rgm.cProductGroups.GetUpperBound(0)
                                For c As Integer = 0 To rgm.cProductGroups(b).cProdSpec.GetUpperBound(0)
                                    For d As Integer = 0 To rgm.cProductGroups(b).cProdSpec(c).cSubType.GetUpperBound(0)
                                        If rgm.cProductGroups(b).cProdSpec(c).cSubType(d).dVolumePreOAF.GetUpperBound(0) < a2 Then
                                            ReDim Preserve rgm.cProductGroups(b).cProdSpec(c).cSubType(d).dVolumePreOAF(a2)

                                            rgm.cProductGroups(b).cProdSpec(c).cSubType(d).dVolumePreOAF(a2) = rgm.cProductGroups(b).cProdSpec(c).cSubType(d).dVolumePreOAF(k) - rgm.cProductGroups(b).cProdSpec(c).cSubType(d).dVolumePreOAF(a1)

                                        End If
                                    Next
                                Next
                            Next
                        End If
                    End If
                Next
                ' After a rebuild, the mismatch warning below is not shown.
                Return
            End If

        ElseIf aStates(eCTType.CT) <> aStates(eCTType.PreCT) Or aStates(eCTType.CT) <> aStates(eCTType.PostCT) Then
            MessageBox.Show("Some Commercial Thin data was not in the Regime file. If you are using TIPSY please make sure the 'CT Pre/Post data' is checked in the Preferences menu.",
                  "CT Data Missing",
                 MessageBoxButtons.OK,
                 MessageBoxIcon.Exclamation,
                 MessageBoxDefaultButton.Button1)
        End If

    End Sub

    ''' <summary>
    ''' Applies only to age-based reports. It finds the age of the last real growth line in the raw
    ''' *Data lines and appends a caution to the header when that age differs from Report-End.
    ''' RunInfo entries are split on tabs; other report keys are parsed but not used.
    ''' </summary>
    Private Sub CheckMissingRows(ByVal rgm As clsRegime)

        Dim ReportEnd As Decimal = -1
        Dim ReportAgeMode As Boolean = False

        For Each info As String In rgm.RunInfo
            Dim lnParts As String() = info.Split(vbTab)
            Select Case lnParts(0)
                Case "Report"
                    If lnParts(1) = "AGE_BASED" Then ReportAgeMode = True
                Case "Report-Start"
                    Dim StartAge As Decimal
                    StartAge = CDec(lnParts(1))
                Case "Report-End"
                    ReportEnd = CDec(lnParts(1))
                Case "Report-Increment"
                    Dim ReportIncrement As Decimal
                    ReportIncrement = CDec(lnParts(1))
            End Select
        Next

        If ReportAgeMode Then
            Dim hasCT As Boolean = False
            ' A trailing CT row read from the file is not a growth row, so it is stepped over, as
            ' are trailing lines starting with "--". A rebuilt CT row links to its own index and
            ' has no raw data line, so nothing is stepped over for it.
            If rgm.cEconDataPreOAF.GetUpperBound(0) <> -1 Then hasCT = (rgm.cEconDataPreOAF(rgm.cEconDataPreOAF.GetUpperBound(0)).eCT = eCTType.CT AndAlso rgm.cEconDataPreOAF(rgm.cEconDataPreOAF.GetUpperBound(0)).CTid <> rgm.cEconDataPreOAF.GetUpperBound(0))
            Dim Ln As String
            Dim idx As Integer = rgm.Data.GetUpperBound(0)
            If idx > -1 Then
                If hasCT Then idx -= 1
                Ln = ""
                ' Trailing lines beginning with "--" carry no age, so the scan walks back past
                ' them.
                If idx >= 0 Then Ln = rgm.Data(idx)
                While Ln.StartsWith("--")
                    idx -= 1
                    If idx < 0 Then Exit While
                    Ln = rgm.Data(idx)
                End While
                ' When every line was stepped over, a caution replaces the age check.
                If idx < 0 Then
                    rgm.Header += vbCrLf & "Caution, run contains has no data!"
                    Return
                End If
                ' The age is the first tab field. For example, Report-End 100 with a last line
                ' starting "90\t" adds "run ends at year 90".
                Dim iTab As Integer = Ln.IndexOf(vbTab)
                Dim curEnd As Decimal = CDec(Ln.Substring(0, iTab))
                If curEnd <> ReportEnd Then
                    rgm.Header += vbCrLf & "Caution, run ends at year " + curEnd.ToString + ", report was requested to year " + ReportEnd.ToString + "!"
                End If
            End If
            Return
        End If
    End Sub

    ''' <summary>
    ''' Extends the adjusted rows up to Report-End by repeating the last growth row at each report
    ''' increment, while keeping a trailing CT row at the very end. It works on cEconData, Data and
    ''' dVolume, so the adjusted arrays must already be filled and non-empty. For example, a last
    ''' age of 90 with increment 10 and end 110 adds rows aged 100 and 110, copied from the row aged
    ''' 90.
    ''' </summary>
    Private Sub PopulateMissingRows(ByVal rgm As clsRegime)
        With rgm

            Dim StartAge As Decimal = -1
            Dim ReportEnd As Decimal = -1
            Dim ReportIncrement As Decimal = -1
            Dim ReportAgeMode As Boolean = False

            For Each info As String In .RunInfo
                Dim lnParts As String() = info.Split(vbTab)
                Select Case lnParts(0)
                    Case "Report"
                        If lnParts(1) = "AGE_BASED" Then ReportAgeMode = True
                    Case "Report-Start"
                        StartAge = CDec(lnParts(1))
                    Case "Report-End"
                        ReportEnd = CDec(lnParts(1))
                    Case "Report-Increment"
                        ReportIncrement = CDec(lnParts(1))
                End Select
            Next

            If ReportAgeMode Then

                Dim hasCT = (.cEconData(.cEconData.GetUpperBound(0)).eCT = eCTType.CT)
                Dim CTdata As String = ""

                Dim srcRowIndex As Integer = .Data.GetUpperBound(0)
                Dim ctCTdata As clsEconData = Nothing
                ' The trailing CT line and row are put aside so the new growth rows can take their
                ' index; they are placed back after the new rows.
                If hasCT Then
                    CTdata = .Data(srcRowIndex)
                    srcRowIndex -= 1
                    ctCTdata = .cEconData(.cEconData.GetUpperBound(0))
                End If

                Dim oldLastRowIndex As Integer = srcRowIndex
                Dim oldLastRow As String = .Data(oldLastRowIndex)
                Dim iTab As Integer = oldLastRow.IndexOf(vbTab)
                Dim curEnd As Decimal = CDec(oldLastRow.Substring(0, iTab))
                oldLastRow = oldLastRow.Substring(iTab)

                ' Decimal stepping keeps ages such as 0.1 increments exact, where Double would
                ' drift.
                For i As Decimal = curEnd + ReportIncrement To ReportEnd Step ReportIncrement
                    srcRowIndex += 1
                    If srcRowIndex > .Data.GetUpperBound(0) Then
                        ReDim Preserve .Data(srcRowIndex)
                    End If
                    If srcRowIndex > .cEconData.GetUpperBound(0) Then
                        ReDim Preserve .cEconData(srcRowIndex)
                    End If
                    .Data(srcRowIndex) = i.ToString + oldLastRow
                    ' Each new row is a Clone of the last growth row, with only its age and ID
                    ' changed.
                    .cEconData(srcRowIndex) = CType(.cEconData(oldLastRowIndex).Clone, clsEconData)
                    .cEconData(srcRowIndex).YearSinceDisturbance = CDbl(i)
                    .cEconData(srcRowIndex).ID = CDbl(i)
                Next

                ' The CT line and row go after the last new growth row, so CT data stays last.
                If CTdata <> "" Then
                    Dim ctRowIndex As Integer = srcRowIndex + 1
                    If ctRowIndex > .Data.GetUpperBound(0) Then
                        ReDim Preserve .Data(ctRowIndex)
                    End If
                    If ctRowIndex > .cEconData.GetUpperBound(0) Then
                        ReDim Preserve .cEconData(ctRowIndex)
                    End If
                    .Data(ctRowIndex) = CTdata
                    .cEconData(ctRowIndex) = ctCTdata
                End If

                Dim LastCTdata As Double
                For a As Integer = 0 To .cProductGroups.GetUpperBound(0)
                    For b As Integer = 0 To .cProductGroups(a).cProdSpec.GetUpperBound(0)
                        For c As Integer = 0 To .cProductGroups(a).cProdSpec(b).cSubType.GetUpperBound(0)
                            If hasCT Then
                                ' The CT volume sits just after the old last growth row and is
                                ' kept before the array grows.
                                LastCTdata = .cProductGroups(a).cProdSpec(b).cSubType(c).dVolume(oldLastRowIndex + 1)
                                ReDim Preserve .cProductGroups(a).cProdSpec(b).cSubType(c).dVolume(srcRowIndex + 1)
                            Else
                                ReDim Preserve .cProductGroups(a).cProdSpec(b).cSubType(c).dVolume(srcRowIndex)
                            End If
                            ' New growth rows repeat the last growth volume unchanged.
                            For d As Integer = oldLastRowIndex + 1 To srcRowIndex
                                .cProductGroups(a).cProdSpec(b).cSubType(c).dVolume(d) = .cProductGroups(a).cProdSpec(b).cSubType(c).dVolume(oldLastRowIndex)
                            Next
                            If hasCT Then
                                .cProductGroups(a).cProdSpec(b).cSubType(c).dVolume(srcRowIndex + 1) = LastCTdata
                            End If
                        Next
                    Next
                Next
            End If
        End With
    End Sub

End Module
