' Reads and writes the sectioned text format for one economics record, and runs the regime
' calculation that fills harvest and cost lists for the report writers. LoadEcoFile reads the
' lines one by one. A "*Name" or "[NAME,...]" line sets the current topic, and each data line
' after it goes to the loader for that topic. The Add* writers emit the same topic headers with
' key=value or tab-separated lines, so a saved record reads back through the same path.
' CalcProducts and CalcReport both call CalcRun, then size the shared repRows array, call
' SetupReport and draw rows starting at index -1. Option Compare Text makes string "=" and Select
' Case matching case-insensitive in this module, but not String.Compare calls that pass an
' explicit case flag.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module modDRAVOLOR

    Friend repRows() As clsRepRow
    Friend cRGM() As clsRegime
    Friend cDIS() As clsDiscountAssumptions
    ''' <summary>
    ''' Starts as an empty array, so GetUpperBound(0) is -1 and loops over it run zero times. The
    ''' arrays above start as Nothing until they are assigned.
    ''' </summary>
    Friend cECO() As clsEconomics = {}

    Friend GlobalVars() As clsVar
    ''' <summary>
    ''' The lengths of these two patterns (14 and 8 characters) decide which branch StringToDate
    ''' takes, and the writers use the 14-character form.
    ''' </summary>
    Private Const sDateTimeString As String = "yyyyMMddHHmmss"
    Private Const sDateString As String = "yyyyMMdd"

    ''' <summary>
    ''' Handles one line of the FileInfo topic. ConvertInput fills Inp with the key and vals with
    ''' the value pieces, and only vals(0) is used. An unknown key is logged as info and the line is
    ''' skipped, so loading continues.
    ''' </summary>
    Friend Sub LoadEcoInfo(ByRef eco As clsEconomics,
                           ByVal ln As String)
        Dim Inp As String = ""
        Dim vals() As String = {}
        ConvertInput(ln, Inp, vals)
        With eco.Header
            Select Case Inp
                Case "ProgramName"
                    .ProgramName = vals(0)
                Case "ProgramVersion"
                    .ProgramVersion = vals(0)
                Case "CreatedOn"
                    .CreatedOn = StringToDate(vals(0))
                Case "CreatedBy"
                    .CreatedBy = vals(0)
                Case "ModifiedOn"
                    .ModifiedOn = StringToDate(vals(0))
                Case "ModifiedBy"
                    .ModifiedBy = vals(0)
                Case Else
                    AddMsg(eco.Header.Name & " - Var not found: " & Inp, eMsgTyp.info)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Tries the formats from strictest to loosest. A 14-digit string is parsed with the full
    ''' timestamp pattern. An 8- or 10-digit string is parsed from its first 8 digits only, so the
    ''' last two digits of a 10-digit string are dropped. Other text goes to the culture-dependent
    ''' IsDate/CDate, and then to an invariant "d/M/yyyy h:mm:ss tt" pattern. Any exception is
    ''' logged as a warning and returns the fixed 1900 value, so callers always get a Date.
    ''' </summary>
    Friend Function StringToDate(sDate As String) As Date
        Try
            If IsNumeric(sDate) AndAlso sDate.Length = sDateTimeString.Length Then
                Return Date.ParseExact(sDate, sDateTimeString, System.Globalization.CultureInfo.InvariantCulture)
            ElseIf IsNumeric(sDate) AndAlso (sDate.Length = sDateString.Length Or sDate.Length = sDateString.Length + 2) Then
                Return Date.ParseExact(sDate.Substring(0, sDateString.Length), sDateString, System.Globalization.CultureInfo.InvariantCulture)
            ElseIf IsDate(sDate) Then
                Return CDate(sDate)
            Else
                Return Date.ParseExact(sDate, "d/M/yyyy h:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
            AddMsg("Couldn't convert date/time: " & sDate, eMsgTyp.warn)
            Return CDate("Jan 1, 1900")
        End Try
    End Function

    ''' <summary>
    ''' Handles one line of the Regime topic. Unlike LoadEcoInfo, an unknown key is ignored without
    ''' a message. CInt and CDbl throw on non-numeric text and nothing here catches it, so the
    ''' exception reaches LoadEcoFile's caller.
    ''' </summary>
    Friend Sub LoadEcoRgmOverrides(ByRef eco As clsEconomics,
                                    ByVal ln As String)
        Dim Inp As String = ""
        Dim vals() As String = {}
        ConvertInput(ln, Inp, vals)
        ' curRgm refers to the same object as eco, so every assignment below changes the record
        ' being loaded.
        Dim curRgm As clsEconomics = eco
        With curRgm
            Select Case Inp
                Case "RegionCode"
                    setRegionCode(vals(0), .cLocation)
                Case "DistrictCode"
                    setDistrictCode(vals(0), .cLocation)
                Case "BecCode"
                    .cLocation.BecCode = vals(0)
                Case "Slope"
                    .cLocation.Slope = CInt(vals(0))
                Case "OAF1"
                    .cLocation.OAF1 = CDbl(vals(0))
                Case "OAF2"
                    .cLocation.OAF2 = CDbl(vals(0))
                ' All three key spellings set the same field, and AddUserFields writes it back as
                ' "BaseYear".
                Case "BaseYear", "AgeAtBaseYear", "Age"
                    .cInfo.AgeAtBaseYear = CInt(vals(0))
                Case "Established"
                    .cInfo.iEstablished = CInt(vals(0))
                    ' A nonzero established year replaces any age read earlier with the current
                    ' year minus that year. The writer emits Established after BaseYear, so on
                    ' reload this derived age wins over the saved one.
                    If .cInfo.iEstablished <> 0 Then
                        .cInfo.AgeAtBaseYear = VB.Now.Year - .cInfo.iEstablished
                    End If
                Case "Description"
                    ' The writer stores line breaks in the description as "|"; here the value
                    ' pieces are joined back with CRLF.
                    .cInfo.Description = Join(vals, vbCrLf)
                Case "HarvestMode"
                    .HarvMode = CInt(vals(0))
                Case "HarvestRow"
                    .HarvRow = CInt(vals(0))
                Case "HarvestAge"
                    .HarvAge = CDbl(vals(0))
                Case "ProductID"
                    .curProductID = CInt(vals(0))
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Each line has five tab-separated columns: input name, ident, value, description and creation
    ''' stamp. Fewer columns raise an index error. The new field is appended to cUserField, which
    ''' must already be allocated; LoadEcoFile resets it to empty before reading.
    ''' </summary>
    Friend Sub LoadEcoUserFields(ByRef eco As clsEconomics,
                                ByVal ln As String)
        Dim vals() As String = ln.Split(Chr(9))
        ReDim Preserve eco.cUserField(eco.cUserField.GetUpperBound(0) + 1)
        eco.cUserField(eco.cUserField.GetUpperBound(0)) = New clsUserField
        With eco.cUserField(eco.cUserField.GetUpperBound(0))
            .CreatedOn = Now
            .InputName = vals(0)
            .Ident = vals(1)
            .Value = vals(2)
            .Desc = vals(3)
            ' Replaces the Now set above with the saved stamp. An unparseable stamp becomes
            ' StringToDate's 1900 fallback.
            .CreatedOn = StringToDate(vals(4))
            .nxtFieldID = -1
            .prvFieldID = -1

            ' Add it to the linked list
            Dim curIndx As Integer = -1
            ' Finds the global variable with this input name, ignoring case. iFieldIndex is
            ' indexed by position in GlobalVars, so it must have at least as many entries as
            ' GlobalVars.
            For i = 0 To GlobalVars.GetUpperBound(0)
                If String.Compare(GlobalVars(i).Name, .InputName, True) = 0 Then
                    curIndx = i
                    Exit For
                End If
            Next
            If curIndx <> -1 Then ' does this happen?
                ' iFieldIndex(v) holds the newest field for variable v, and each field's
                ' prvFieldID points to the one before it, ending at -1. Example: fields at indices
                ' 0 and 3 for the same variable give field 3's prvFieldID = 0, field 0's
                ' prvFieldID = -1, and iFieldIndex(v) = 3. nxtFieldID is left at -1.
                .prvFieldID = eco.iFieldIndex(curIndx)
                eco.iFieldIndex(curIndx) = eco.cUserField.GetUpperBound(0)
            End If
        End With
    End Sub


    ''' <summary>
    ''' Each line holds a product type name and a factor, separated by a tab. The name must match
    ''' exactly, including case, because String.Compare is told not to ignore it. A line with an
    ''' unmatched name is dropped without a message.
    ''' </summary>
    Friend Sub LoadEcoProdAdjust(ByRef eco As clsEconomics,
                                ByVal ln As String)
        Dim vals() As String = ln.Split(Chr(9))
        Dim curIndx As Integer = -1
        For i = 0 To cProductTypes.GetUpperBound(0)
            If String.Compare(cProductTypes(i).Name, vals(0), False) = 0 Then
                curIndx = i
                Exit For
            End If
        Next
        If curIndx <> -1 Then ' should never happen 
            ' The writer only saves factors other than 1, and LoadEcoFile does not reset this
            ' array, so types missing from the file keep whatever value they held before the load.
            eco.ProductAdjustments(curIndx) = CDbl(vals(1))
        End If

    End Sub

    ''' <summary>
    ''' Each line holds species code, product type name, subtype name and value, separated by tabs.
    ''' Each of the three lookups is case-sensitive, and a miss at any level drops the line without
    ''' a message.
    ''' </summary>
    Friend Sub LoadEcoProdOverrides(ByRef eco As clsEconomics,
                                    ByVal ln As String)
        Dim vals() As String = ln.Split(Chr(9))
        Dim sp_indx As Integer = -1
        For i = 0 To cSpecies.GetUpperBound(0)
            If String.Compare(cSpecies(i).code, vals(0), False) = 0 Then
                sp_indx = i
                Exit For
            End If
        Next
        If sp_indx <> -1 Then ' should never happen 
            Dim type_indx As Integer = -1
            For i = 0 To cProductTypes.GetUpperBound(0)
                If String.Compare(cProductTypes(i).Name, vals(1), False) = 0 Then
                    type_indx = i
                    Exit For
                End If
            Next
            If type_indx <> -1 Then
                Dim subtype_indx As Integer = -1
                For j = 0 To cProductTypes(type_indx).SubType.GetUpperBound(0)
                    If String.Compare(cProductTypes(type_indx).SubType(j).Name, vals(2), False) = 0 Then
                        subtype_indx = j
                        Exit For
                    End If
                Next
                If subtype_indx <> -1 Then
                    ' Only nonzero overrides are saved by AddProductOverrides, so a cell absent
                    ' from the file keeps its value from before the load.
                    eco.ProductOverrides(sp_indx, type_indx, subtype_indx) = CDbl(vals(3))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads Lnes from FirstLine onward. Reading stops at the end of the array, at a line starting
    ''' with "ENDOFFILE", or at "*EOF".
    ''' </summary>
    Friend Sub LoadEcoFile(ByRef eco As clsEconomics,
                            ByRef Lnes() As String,
                            ByVal FirstLine As Integer)
        Dim CurrentTopic As eFileTopic
        ' Clears the user fields and sets every chain head to -1 (empty). LoadEcoUserFields then
        ' rebuilds the per-variable chains from the lines alone.
        ReDim eco.cUserField(-1)
        For i = 0 To eco.iFieldIndex.GetUpperBound(0)
            eco.iFieldIndex(i) = -1
        Next

        CurrentTopic = eFileTopic.None
        For i = FirstLine To Lnes.GetUpperBound(0)
            Dim curLine As String = Lnes(i).Trim
            If curLine = "" Then Continue For

            If curLine.StartsWith("ENDOFFILE") Then Exit For

            ' Blank lines were skipped above, so the first character always exists.
            Select Case curLine.Substring(0, 1)
                Case "'" ' comment
                    Continue For
                Case "*" ' new topic. Likely *EOF
                    Select Case curLine
                        Case "*EOF"
                            ' Exit Sub returns straight away, so the ChangesSinceLastSave reset at
                            ' the end runs only when reading stops by ENDOFFILE or the end of the
                            ' lines.
                            Exit Sub
                        Case "*FileInfo"
                            CurrentTopic = eFileTopic.ecoFileInfo
                        Case "*UserFields"
                            CurrentTopic = eFileTopic.ecoUserFields
                        Case "*Regime"
                            CurrentTopic = eFileTopic.ecoRegimeOverrides
                        Case "*ProductOverrides"
                            CurrentTopic = eFileTopic.ecoProductOverrides
                        Case "*ProductAdjustments"
                            CurrentTopic = eFileTopic.ecoProductAdjustments
                        ' An unknown topic sets None, so the data lines after it are ignored until
                        ' the next recognised header.
                        Case Else
                            CurrentTopic = eFileTopic.None
                            System.Windows.Forms.MessageBox.Show("TOPIC not found:" & curLine)
                    End Select
                Case "["
                    ' Drops the first and last characters, keeps the text before the first comma,
                    ' and uppercases it. For example, "[Regime,2]" becomes "REGIME".
                    Select Case curLine.Substring(1, curLine.Length - 2).Split(",")(0).ToUpper
                        Case "FILEINFO"
                            CurrentTopic = eFileTopic.ecoFileInfo
                        Case "USERFIELDS"
                            CurrentTopic = eFileTopic.ecoUserFields
                        Case "REGIME"
                            CurrentTopic = eFileTopic.ecoRegimeOverrides
                        Case "PRODUCTOVERRIDES"
                            CurrentTopic = eFileTopic.ecoProductOverrides
                        Case "PRODUCTADJUSTMENTS"
                            CurrentTopic = eFileTopic.ecoProductAdjustments
                        Case Else
                            CurrentTopic = eFileTopic.None
                            System.Windows.Forms.MessageBox.Show("Section not found:" & curLine)
                    End Select
                ' Any other line is data for the current topic. Under None it matches no case and
                ' is ignored.
                Case Else
                    Select Case CurrentTopic
                        Case eFileTopic.ecoFileInfo
                            LoadEcoInfo(eco, curLine)
                        Case eFileTopic.ecoRegimeOverrides
                            LoadEcoRgmOverrides(eco, curLine)
                        Case eFileTopic.ecoUserFields
                            LoadEcoUserFields(eco, curLine)
                        Case eFileTopic.ecoProductAdjustments
                            LoadEcoProdAdjust(eco, curLine)
                        Case eFileTopic.ecoProductOverrides
                            LoadEcoProdOverrides(eco, curLine)
                    End Select
            End Select
        Next

        eco.ChangesSinceLastSave = 0
    End Sub

    ''' <summary>
    ''' The "=" here is the equality operator that clsDiscountAssumptions defines, not a reference
    ''' check. When it reports a match, the existing index is reused and nothing is added. cDIS must
    ''' be an allocated array, possibly empty, before the first call.
    ''' </summary>
    Friend Function putDiscountAssumptions(ByRef curSet As clsDiscountAssumptions) As Integer
        ' returns the index in cDIS of curSet - add it if it's not there
        For i = 0 To cDIS.GetUpperBound(0)
            If cDIS(i) = curSet Then
                AddMsg("Matching discount assumptions already exist.", eMsgTyp.info)
                Return i
            End If
        Next
        ReDim Preserve cDIS(cDIS.GetUpperBound(0) + 1)
        cDIS(cDIS.GetUpperBound(0)) = curSet
        Return cDIS.GetUpperBound(0)
    End Function

    ''' <summary>
    ''' The built-in sets a new project starts with. They are not editable, and SaveProject skips
    ''' them.
    ''' </summary>
    Friend Sub setupDiscountAssumptions()
        ' On an empty cDIS these become indices 0 and 1. Calling again returns the existing
        ' indices, provided the equality operator counts them as matching.
        putDiscountAssumptions(New clsDiscountAssumptions With {.DiscountRate = 0.02, .Editable = False})
        putDiscountAssumptions(New clsDiscountAssumptions With {.DiscountRate = 0.04, .Editable = False})
    End Sub

    Friend Sub SaveUserPath()
        ' CreateSubKey opens the key under HKEY_CURRENT_USER, or creates it first, and the value
        ' is overwritten each time.
        My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("UserPathNew", pathUser)
    End Sub

    ''' <summary>
    ''' Puts filename first in the registry's "Recent Files" values 1 to 9 and moves the others
    ''' down one, dropping an earlier entry of the same file.
    ''' </summary>
    Friend Sub AddFileToRecent(ByVal filename As String)
        Dim key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey & "\Recent Files")
        ' OK is the shift offset for older entries. It is 1 until the file itself is found among
        ' the old values; after that it is 0, so later entries stay in their own slots.
        Dim OK As Integer = 1
        Dim prv(9) As String
        For i As Integer = 1 To 9
            prv(i) = key.GetValue(i.ToString, "").ToString
        Next i

        key.SetValue("1", filename)
        For i As Integer = 1 To 9
            ' The comparison ignores case because of Option Compare Text. Example: old 1..4 = A,
            ' B, C, D with filename C gives C, A, B, D, and D is rewritten in place once OK is 0.
            If filename = prv(i) Then
                OK = 0
            ElseIf i + OK < 10 AndAlso prv(i) <> "" Then
                key.SetValue((i + OK).ToString, prv(i))
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Writes a key=value block. Numbers use the current culture's ToString, so the decimal
    ''' separator depends on the machine's settings. The key IncludeSunkCosts holds the
    ''' IncludeSunkCostsBenefits property.
    ''' </summary>
    Friend Sub AddDiscountAssumptions(ByRef sb As Text.StringBuilder,
                                      ByRef curSet As clsDiscountAssumptions)
        With curSet
            sb.AppendLine("*DiscountAssumptions")
            sb.AppendLine("DiscountRate=" & .DiscountRate.ToString)
            sb.AppendLine("RealPriceInc=" & .RealPriceInc.ToString)
            sb.AppendLine("RealCostInc=" & .RealCostInc.ToString)
            sb.AppendLine("RealIncDuration=" & .RealIncDuration.ToString)
            sb.AppendLine("DeflationRate=" & .DeflationRate.ToString)
            sb.AppendLine("ReinvestmentRate=" & .ReinvestmentRate.ToString)
            sb.AppendLine("IncludeSunkCosts=" & .IncludeSunkCostsBenefits.ToString)
            sb.AppendLine("FinancialAnalysis=" & .FinancialAnalysis.ToString)
            sb.AppendLine("RegenCostAtHarvest=" & .RegenCostAtHarvest.ToString)
            sb.AppendLine("OverrideName=" & .OverrideName)
            sb.AppendLine("UserOverride=" & .UserOverride.ToString)
            sb.AppendLine()
        End With
    End Sub
    Friend Sub AddFileInfo(ByRef eco As clsEconomics,
                           ByRef sb As Text.StringBuilder)
        With eco.Header
            sb.AppendLine("*FileInfo")
            ' Saved in the 14-digit form, which StringToDate's first branch reads back exactly.
            sb.AppendLine("CreatedOn=" & .CreatedOn.ToString(sDateTimeString))
            sb.AppendLine("CreatedBy=" & .CreatedBy)
            sb.AppendLine("ModifiedOn=" & .ModifiedOn.ToString(sDateTimeString))
            sb.AppendLine("ModifiedBy=" & .ModifiedBy)
            sb.AppendLine("ProgramName=" & .ProgramName)
            sb.AppendLine("ProgramVersion=" & .ProgramVersion)
            sb.AppendLine()
        End With
    End Sub

    Friend Sub AddProductOverrides(ByRef eco As clsEconomics,
                                  ByRef sb As Text.StringBuilder)
        Dim sLine As String = ""
        Dim sep As String = Chr(9)
        ' The largest subtype upper bound across all product types. The subtype loop below runs to
        ' it for every type, so ProductOverrides' third dimension must reach it.
        Dim maxSubtype As Integer = 0
        For i = 0 To cProductTypes.GetUpperBound(0)
            If cProductTypes(i).SubType.GetUpperBound(0) > maxSubtype Then
                maxSubtype = cProductTypes(i).SubType.GetUpperBound(0)
            End If
        Next

        sb.AppendLine("*ProductOverrides")
        For s = 0 To cSpecies.GetUpperBound(0)
            For t = 0 To cProductTypes.GetUpperBound(0)
                For st = 0 To maxSubtype
                    ' Zero means no override, so zero cells are skipped. A type's unused subtype
                    ' slots are therefore never named as long as they hold zero.
                    If eco.ProductOverrides(s, t, st) <> 0 Then
                        sLine = cSpecies(s).code
                        sLine += sep & cProductTypes(t).Name
                        sLine += sep & cProductTypes(t).SubType(st).Name
                        ' Rounded to two decimals on save; for example, 1.5 is written as "1.50".
                        sLine += sep & eco.ProductOverrides(s, t, st).ToString("0.00")
                        sb.AppendLine(sLine)
                    End If
                Next
            Next
        Next
        sb.AppendLine()

        sb.AppendLine("*ProductAdjustments")
        For t = 0 To cProductTypes.GetUpperBound(0)
            ' Only factors that differ from 1 are written. The loader leaves unlisted types
            ' untouched.
            If eco.ProductAdjustments(t) <> 1 Then
                sLine = cProductTypes(t).Name
                sLine += sep & eco.ProductAdjustments(t).ToString
                sb.AppendLine(sLine)
            End If
        Next
        sb.AppendLine()
    End Sub
    ''' <summary>
    ''' Writes the Regime block, with keys matching LoadEcoRgmOverrides, followed by the UserFields
    ''' block. Free-text columns must not contain tabs or line breaks, because the reader splits
    ''' each line on tabs.
    ''' </summary>
    Friend Sub AddUserFields(ByRef eco As clsEconomics, ByRef sb As Text.StringBuilder)
        Dim curLine As String = ""
        Dim sep As String = Chr(9)
        With eco
            sb.AppendLine("*Regime")
            sb.AppendLine("RegionCode=" & .cLocation.RegCode)
            sb.AppendLine("DistrictCode=" & .cLocation.DistCode)
            sb.AppendLine("BecCode=" & .cLocation.BecCode)
            sb.AppendLine("Slope=" & .cLocation.Slope.ToString("0"))
            sb.AppendLine("BaseYear=" & .cInfo.AgeAtBaseYear.ToString("0"))
            ' Written only when nonzero. On reload it recomputes AgeAtBaseYear from the current
            ' year.
            If .cInfo.iEstablished <> 0 Then
                sb.AppendLine("Established=" & .cInfo.iEstablished.ToString("0"))
            End If
            sb.AppendLine("Description=" & .cInfo.Description.Replace(vbCrLf, "|"))
            sb.AppendLine("HarvestMode=" & CInt(.HarvMode).ToString("0"))
            sb.AppendLine("HarvestRow=" & .HarvRow.ToString("0"))
            sb.AppendLine("HarvestAge=" & .HarvAge.ToString)
            sb.AppendLine("ProductID=" & .curProductID.ToString("0"))
            sb.AppendLine("OAF1=" & .cLocation.OAF1.ToString)
            sb.AppendLine("OAF2=" & .cLocation.OAF2.ToString)
            sb.AppendLine()


            curLine = "*UserFields"
            sb.AppendLine(curLine)
            ' Fields are written in array order, so a reload rebuilds each variable's chain with
            ' the same head.
            For Each uF In .cUserField
                curLine = uF.InputName
                curLine &= sep & uF.Ident
                curLine &= sep & uF.Value
                curLine &= sep & uF.Desc
                curLine &= sep & uF.CreatedOn.ToString(sDateTimeString)
                sb.AppendLine(curLine)
            Next
            sb.AppendLine()
        End With
    End Sub


    ''' <summary>
    ''' Sums the row's volume over every subtype whose product category is flagged isMBF, across all
    ''' species specs in the given product group of regime RegID. The result builds up in the
    ''' function's own name. ProdGroupID = -1 means there is no group and gives 0.
    ''' </summary>
    Friend Function CalcMBF(RegID As Integer, ProdGroupID As Integer, Row As Integer) As Double
        CalcMBF = 0
        If ProdGroupID = -1 Then Return 0
        With cRGM(RegID).cProductGroups(ProdGroupID)
            For s = 0 To .cProdSpec.GetUpperBound(0)
                With .cProdSpec(s)
                    Dim specID As Integer = .SpeciesID
                    For st = 0 To .cSubType.GetUpperBound(0)
                        If .cSubType(st).ProductCategory.isMBF Then
                            CalcMBF += .cSubType(st).dVolume(Row)
                        End If
                    Next
                End With
            Next
        End With

    End Function
    ''' <summary>
    ''' The order matters. OAFs and setupActTemp prepare the regime, then harvests are listed, and
    ''' SetupCost runs last because it builds the costs from those harvests. cEconData needs at
    ''' least HarvRow + 1 entries. cHarv is not cleared here; both callers pass a new empty array.
    ''' </summary>
    Friend Sub CalcRun(ByRef Eco As clsEconomics,
                             ByRef Rgm As clsRegime,
                             ByRef cCost() As clsCost,
                             ByRef cHarv() As clsHarvest,
                             ByRef cSet As clsDiscountAssumptions)

        '-----------
        ' Initialize the regime prior to calcs... then setup products
        Call UpdateOAFs(Eco, Rgm)
        Call setupActTemp(Eco, Rgm)
        Rgm.bPostCT = False
        ' CT rows add nothing. Each PostCT row adds a harvest tagged with its CTid and sets
        ' bPostCT. Example: HarvRow = 5 with a PostCT row at 3 lists harvests at rows 3 and 5.
        For i = 0 To Eco.HarvRow
            With Rgm.cEconData(i)
                If .eCT = modProducts.eCTType.CT Then
                    ' CT - don't list them as harvests - their
                    ' removal was implied when calculating the pre-CT yield
                ElseIf .eCT = eCTType.PostCT Then
                    Rgm.bPostCT = True
                    AddHarvest(cHarv, Eco, Rgm, i, cSet, .CTid)
                End If
            End With
        Next
        ' The final harvest at HarvRow always gets -1 in place of a CT id.
        Call AddHarvest(cHarv, Eco, Rgm, Eco.HarvRow, cSet, -1)

        '-------------
        ReDim cCost(-1) ' reset the costs
        Call SetupCost(cCost, cHarv, Eco, Rgm, cSet)

    End Sub

    Friend Sub CalcProducts(ByRef Eco As clsEconomics,
                             ByRef Rgm As clsRegime,
                             ByVal cSet As clsDiscountAssumptions)


        '-------------------------------------------------------------------
        '--- List the Products ---
        '------------------------------------------------------------------- 
        Dim cHarv(-1) As clsHarvest, cCost(-1) As clsCost
        Call modRegime.UpdateOAFs(Eco, Rgm)
        ' With HarvRow = -1 there is no harvest, so CalcRun is skipped and DrawProducts gets empty
        ' harvest and cost lists.
        If Eco.HarvRow <> -1 Then


            Call CalcRun(Eco, Rgm, cCost, cHarv, cSet)

        End If

        '=================================================================
        '--- Report on the Products ---
        '=================================================================
        Dim curRow As Integer = -1
        ' Resets the shared report rows to 501 empty slots (0 to 500) before SetupReport and the
        ' drawing.
        ReDim repRows(500)

        ' Setup the Variables in the report
        Call SetupReport()

        ' Drawing starts at row -1. The last argument is True here and False in CalcReport.
        curRow = DrawProducts(Eco, Rgm, cCost, cHarv, cSet, curRow, True)

    End Sub



    '======================================================================================================================
    '======================================================================================================================
    Friend Sub CalcReport(ByRef Eco As clsEconomics,
                              ByRef Rgm As clsRegime,
                              ByVal cSet As clsDiscountAssumptions)


        '-------------------------------------------------------------------
        '--- List the Products ---
        '------------------------------------------------------------------- 
        Dim cHarv(-1) As clsHarvest, cCost(-1) As clsCost


        ' Unlike CalcProducts, this does not check for HarvRow = -1 before running.
        Call CalcRun(Eco, Rgm, cCost, cHarv, cSet)


        '=================================================================
        '--- Report on the Products ---
        '=================================================================
        Dim curRow As Integer = -1
        ReDim repRows(500)

        ' Setup the Variables in the report
        Call SetupReport()

        ' Each Draw call starts from the row index returned by the one before it, so header,
        ' report and products follow one another in repRows.
        curRow = DrawHeader(Eco, Rgm, cCost, cHarv, cSet, curRow)
        curRow = DrawReport(Eco, Rgm, cCost, cHarv, cSet, curRow)
        curRow = DrawProducts(Eco, Rgm, cCost, cHarv, cSet, curRow, False)

    End Sub


End Module
