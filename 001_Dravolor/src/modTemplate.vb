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

    ' The input RightClickMenu was opened on, for the menu's Click handlers.
    Private mnuEco As clsEconomics, mnuRgm As clsRegime, mnuGid As Integer, mnuActID As Integer, mnuPnl As Panel

    ''' <summary>
    ''' The menu of a Costs sheet input (right click, from ClickForm, which has set the edit state):
    ''' back to the value before the last change, or to the regime's value or the form's default.
    ''' Either is a new value of the economics, so it is saved with the project.
    ''' </summary>
    Friend Sub RightClickMenu(ByVal pnl As Panel, ByVal x As Integer, ByVal y As Integer)
        mnuEco = cECO(curEcoID)
        mnuRgm = cRGM(curRgmID)
        mnuGid = edtGlobalID
        mnuActID = curActivityID
        mnuPnl = pnl
        Dim fld As Integer = mnuEco.iFieldIndex(mnuGid)
        Dim cms As New ContextMenuStrip
        Dim mnuUndo As ToolStripItem = cms.Items.Add("Undo")
        Dim mnuDefault As ToolStripItem = cms.Items.Add("Default value")
        mnuUndo.Enabled = fld <> -1 AndAlso mnuEco.cUserField(fld).prvFieldID <> -1
        mnuDefault.Enabled = fld <> -1
        If mnuUndo.Enabled Then
            ' The value to go back to travels in the item's Tag.
            Dim prv As clsUserField = mnuEco.cUserField(mnuEco.cUserField(fld).prvFieldID)
            mnuUndo.Text = "Undo (" & prv.Value & ")"
            mnuUndo.Tag = prv
            AddHandler mnuUndo.Click, AddressOf mnuUndo_Click
        End If
        AddHandler mnuDefault.Click, AddressOf mnuDefault_Click
        cms.Show(pnl, New Point(x + formXoffset, y + formYoffset))
    End Sub

    Private Sub mnuUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim prv As clsUserField = CType(sender, ToolStripItem).Tag
        SetMenuValue(mnuEco, mnuRgm, mnuGid, mnuActID, prv.Value, prv.Desc, mnuPnl)
    End Sub

    Private Sub mnuDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If mnuRgm.iFieldIndex(mnuGid) <> -1 Then
            SetMenuValue(mnuEco, mnuRgm, mnuGid, mnuActID, mnuRgm.cUserField(mnuRgm.iFieldIndex(mnuGid)).Value, mnuRgm.cUserField(mnuRgm.iFieldIndex(mnuGid)).Desc, mnuPnl)
        Else
            Dim vid As clsVarID = GlobalVars(mnuGid).VarID(0)
            SetMenuValue(mnuEco, mnuRgm, mnuGid, mnuActID, cForm(vid.FormID).cSect(vid.SectID).cDrawInp(vid.DrawInpID).DefaultVal, "", mnuPnl)
        End If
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
            Case "REGCODE"
                If eco.cLocation.RegCode <> "" Then Return eco.cLocation.RegCode
                Return rgm.cLocation.RegCode
            Case "DISTCODE"
                If eco.cLocation.DistCode <> "" Then Return eco.cLocation.DistCode
                Return rgm.cLocation.DistCode
            Case "BEC"
                If eco.cLocation.BecCode <> "" Then Return eco.cLocation.BecCode
                Return rgm.cLocation.BecCode
            Case "SLOPE"
                If eco.cLocation.Slope <> -1 Then Return eco.cLocation.Slope.ToString
                Return rgm.cLocation.Slope.ToString
            Case "OAF1"
                If eco.cLocation.OAF1 <> -1 Then Return eco.cLocation.OAF1.ToString
                Return rgm.cLocation.OAF1.ToString
            Case "OAF2"
                If eco.cLocation.OAF2 <> -1 Then Return eco.cLocation.OAF2.ToString
                Return rgm.cLocation.OAF2.ToString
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
