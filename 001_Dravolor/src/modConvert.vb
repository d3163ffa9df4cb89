Option Compare Text
Option Strict Off
Option Explicit On

Module modConvert

    ''' <summary>
    ''' Fills cmb from a Style.txt table with clsListItem(text, key), the key being column KeyCol.
    ''' Item 0 is the bracketed entry that stands for the regime's own value (ShowProject rewrites
    ''' its text). ShowCode puts the key before the text, as "CWH - Coastal Western Hemlock".
    ''' </summary>
    Friend Sub TableToCombo(ByVal TableName As String, ByVal TextCol As Integer, ByVal cmb As ComboBox, ByVal KeyCol As Integer, ByVal ShowCode As Boolean)
        TableToCombo(TableName, TextCol, cmb, KeyCol, -1, ShowCode)
    End Sub

    ''' <summary>
    ''' As above, with the key "col KeyCol-col KeyCol2" (district-region), which the district
    ''' handlers split on "-".
    ''' </summary>
    Friend Sub TableToCombo(ByVal TableName As String, ByVal TextCol As Integer, ByVal cmb As ComboBox, ByVal KeyCol As Integer, ByVal KeyCol2 As Integer, ByVal ShowCode As Boolean)
        cmb.Items.Clear()
        cmb.Items.Add(New clsListItem("[Regime Value]", ""))
        Dim tbl As clsTable = GetTable(-1, GetTableID(-1, TableName))
        If tbl Is Nothing Then Exit Sub
        For r As Integer = 0 To tbl.Data.GetUpperBound(1)
            Dim key As String = tbl.Data(KeyCol, r)
            If KeyCol2 <> -1 Then key &= "-" & tbl.Data(KeyCol2, r)
            Dim txt As String = tbl.Data(TextCol, r)
            If ShowCode Then txt = tbl.Data(KeyCol, r) & Spacer & txt
            cmb.Items.Add(New clsListItem(txt, key))
        Next
    End Sub

    Friend Sub setRegionCode(ByVal code As String, ByVal loc As clsLocation)
        loc.RegCode = code.Trim
    End Sub

    ''' <summary>
    ''' A district found in the DISTRICTS table (code, name, region) also sets its region.
    ''' </summary>
    Friend Sub setDistrictCode(ByVal code As String, ByVal loc As clsLocation)
        loc.DistCode = code.Trim
        Dim reg As String = GetTableItem(GetTable(-1, GetTableID(-1, "DISTRICTS")), 0, loc.DistCode, 2, True)
        If reg <> "" Then loc.RegCode = reg
    End Sub

End Module
