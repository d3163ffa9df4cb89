Option Compare Text
Option Strict Off
Option Explicit On

Module modTemplate

    ''' <summary>
    ''' Per pixel row of the Costs panel: +n is the body of activity n-1, -n its header, 0 blank.
    ''' </summary>
    Friend YIndex() As Integer = {}

    ''' <summary>
    ''' The rows from the end of YIndex down to y get the tag; DrawCosts calls it with y growing.
    ''' </summary>
    Friend Sub IndexY(ByVal y As Integer, ByVal tag As Integer)
        Dim last As Integer = YIndex.GetUpperBound(0)
        If y <= last Then Exit Sub
        ReDim Preserve YIndex(y)
        For i As Integer = last + 1 To y
            YIndex(i) = tag
        Next
    End Sub

    ''' <summary>
    ''' Draws the value of one input variable wherever the Costs sheet shows it: in the heading of
    ''' its activity (on/off, year, method) and in the activity's current method once expanded, cut
    ''' where DrawCosts cuts the form. The economics' value comes first, then the regime's (greyed
    ''' when the growth model set it), else DrawInputNew shows the form's default.
    ''' </summary>
    Friend Sub DrawUserVar(ByVal eco As clsEconomics, ByVal rgm As clsRegime, ByVal GlobalVarID As Integer)
        Dim fld As clsUserField = GetUserField(eco, GlobalVarID)
        Dim locked As Boolean = False
        If fld Is Nothing AndAlso rgm.iFieldIndex(GlobalVarID) <> -1 Then
            fld = rgm.cUserField(rgm.iFieldIndex(GlobalVarID))
            locked = fld.GYLocked
        End If
        For Each v As clsVarID In GlobalVars(GlobalVarID).VarID
            Dim act As clsActivityTemplate = cActTemp(v.ActID)
            Dim sect As clsSection = cForm(v.FormID).cSect(v.SectID)
            Dim endY As Integer = 0
            Dim offset As Point = act.curOffsetForm
            If v.Header Then
                offset = act.curOffsetHeader
                If act.curActivityOn < 0 Then Continue For
                endY = sect.PageHeight
                If (act.ExpandLevel = eExpandLevel.Minimized OrElse act.curActivityOn = 0) AndAlso sect.MorePosition.GetUpperBound(0) > -1 Then endY = sect.MorePosition(0)
            ElseIf act.curActivityOn > 0 AndAlso v.SectID = act.curMethodSection Then
                Select Case act.ExpandLevel
                    Case eExpandLevel.LevelCustomColumns
                        If sect.MorePosition.GetUpperBound(0) > -1 Then endY = sect.MorePosition(0)
                    Case eExpandLevel.LevelProductionID
                        endY = sect.PageHeight
                End Select
            End If
            Dim drwInp As clsDrawInput = sect.cDrawInp(v.DrawInpID)
            If drwInp.Region.Y < endY Then
                DrawInputNew(sect.bForm, drwInp, fld, sect.cControl(drwInp.ControlID), offset.X, offset.Y, False, True, locked)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The menu of a Costs sheet input (right click, from ClickForm, which has set the edit state):
    ''' back to the value before the last change, or to the regime's value or the form's default.
    ''' Either is a new value of the economics, so it is saved with the project.
    ''' </summary>
    Friend Sub RightClickMenu(ByVal pnl As Panel, ByVal x As Integer, ByVal y As Integer)
        Dim eco As clsEconomics = cECO(curEcoID)
        Dim rgm As clsRegime = cRGM(curRgmID)
        Dim gid As Integer = edtGlobalID
        Dim ActID As Integer = curActivityID
        Dim fld As Integer = eco.iFieldIndex(gid)
        Dim cms As New ContextMenuStrip
        Dim mnuUndo As ToolStripItem = cms.Items.Add("Undo")
        Dim mnuDefault As ToolStripItem = cms.Items.Add("Default value")
        mnuUndo.Enabled = fld <> -1 AndAlso eco.cUserField(fld).prvFieldID <> -1
        mnuDefault.Enabled = fld <> -1
        If mnuUndo.Enabled Then
            Dim prv As clsUserField = eco.cUserField(eco.cUserField(fld).prvFieldID)
            mnuUndo.Text = "Undo (" & prv.Value & ")"
            AddHandler mnuUndo.Click, Sub() SetMenuValue(eco, rgm, gid, ActID, prv.Value, prv.Desc, pnl)
        End If
        AddHandler mnuDefault.Click,
            Sub()
                If rgm.iFieldIndex(gid) <> -1 Then
                    SetMenuValue(eco, rgm, gid, ActID, rgm.cUserField(rgm.iFieldIndex(gid)).Value, rgm.cUserField(rgm.iFieldIndex(gid)).Desc, pnl)
                Else
                    Dim vid As clsVarID = GlobalVars(gid).VarID(0)
                    SetMenuValue(eco, rgm, gid, ActID, cForm(vid.FormID).cSect(vid.SectID).cDrawInp(vid.DrawInpID).DefaultVal, "", pnl)
                End If
            End Sub
        cms.Show(pnl, New Point(x + formXoffset, y + formYoffset))
    End Sub

    Private Sub SetMenuValue(ByVal eco As clsEconomics, ByVal rgm As clsRegime, ByVal gid As Integer, ByVal ActID As Integer, ByVal Value As String, ByVal Desc As String, ByVal pnl As Panel)
        AddUserValue(eco, gid, Value, Desc)
        setupActTemp(eco, rgm)
        ReCalcActivity(ActID, eco, rgm, cDIS(curDisID))
        frmDravolor.DrawCosts(eco, rgm, cDIS(curDisID))
        pnl.Refresh()
    End Sub

    ''' <summary>
    ''' The line under a method: the year its rates are from, the factor that brings them to the
    ''' program year's dollars and the year they were last updated. A method without them has none.
    ''' </summary>
    Friend Function GetRateText(ByVal FormID As Integer, ByVal SectID As Integer) As String
        With cForm(FormID).cSect(SectID)
            If .MethodCalcYear = "" Then Return ""
            Return "Rates of " & .MethodCalcYear & " × " & .MethodFactor.ToString("0.00") & " = " & ProgramYear.ToString & "$ (updated " & .MethodUpdateYear & ")"
        End With
    End Function

    ''' <summary>
    ''' {INFO_...} values of a form: where the stand is, the economics' override before the
    ''' regime's own value, and the stand's age at the base year.
    ''' </summary>
    Friend Function GetValueInfo(ByVal eco As clsEconomics, ByVal rgm As clsRegime, ByVal Name As String) As String
        Select Case Name.Trim("{"c, "}"c).Substring(5)
            Case "REGCODE" : Return If(eco.cLocation.RegCode <> "", eco.cLocation.RegCode, rgm.cLocation.RegCode)
            Case "DISTCODE" : Return If(eco.cLocation.DistCode <> "", eco.cLocation.DistCode, rgm.cLocation.DistCode)
            Case "BEC" : Return If(eco.cLocation.BecCode <> "", eco.cLocation.BecCode, rgm.cLocation.BecCode)
            Case "SLOPE" : Return If(eco.cLocation.Slope <> -1, eco.cLocation.Slope, rgm.cLocation.Slope).ToString
            Case "OAF1" : Return If(eco.cLocation.OAF1 <> -1, eco.cLocation.OAF1, rgm.cLocation.OAF1).ToString
            Case "OAF2" : Return If(eco.cLocation.OAF2 <> -1, eco.cLocation.OAF2, rgm.cLocation.OAF2).ToString
            Case "AGE" : Return eco.cInfo.AgeAtBaseYear.ToString
        End Select
        AddMsg("Variable not found: " & Name, eMsgTyp.warn)
        Return ""
    End Function

    ''' <summary>
    ''' {ECO_...} values of a form: the stand at the economics' harvest row, which SetupCost moves
    ''' to each harvest in turn. YEAR is the stand's age at that harvest.
    ''' </summary>
    Friend Function GetValueECO(ByVal eco As clsEconomics, ByVal rgm As clsRegime, ByVal Name As String) As String
        If eco.HarvRow < 0 OrElse eco.HarvRow > rgm.cEconData.GetUpperBound(0) Then Return ""
        With rgm.cEconData(eco.HarvRow)
            Select Case Name.Trim("{"c, "}"c).Substring(4)
                Case "YEAR" : Return .YearSinceDisturbance.ToString
                Case "HEIGHT" : Return .Height.ToString
                Case "VOLGROSS" : Return .VolGross.ToString
                Case "VOLMERCH" : Return .VolMerch.ToString
                Case "STEMSMERCH" : Return .StemsMerch.ToString
            End Select
        End With
        AddMsg("Variable not found: " & Name, eMsgTyp.warn)
        Return ""
    End Function

End Module
