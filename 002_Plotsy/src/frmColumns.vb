Option Compare Text

''' <summary>
''' Chooser of SelectSeries (SelMode column: lstSelected holds typCol items) and SelectThemeRow
''' (SelMode theme: lstSelected holds theme words). The caller fills lstSelected, and for columns
''' cmbGroup.DataSource, and reads lstSelected back in its order when ShowDialog returns OK.
''' </summary>
Partial Public Class frmColumns
    Inherits System.Windows.Forms.Form

    Friend colGraph As clsGraph
    Friend SelMode As eSelMode

    Private Sub frmColumns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowList()
    End Sub

    Private Sub ShowList()
        If SelMode = eSelMode.theme Then showTheme() Else showColumns()
    End Sub

    ''' <summary>
    ''' Lists the words of the graph's theme column that are not selected yet.
    ''' </summary>
    Friend Sub showTheme()
        lstUnSelected.Items.Clear()
        lstUnSelected.Sorted = chkSort.Checked
        For Each w As String In AppInfo(colGraph.AppTypeID).Lookup(colGraph.defThemeColID).Words
            If Not lstSelected.Items.Contains(w) Then lstUnSelected.Items.Add(w)
        Next
    End Sub

    ''' <summary>
    ''' Lists the columns of the chosen group that are not selected yet. A group with range -1
    ''' (TIPSY custom columns, Dravolor's "Current Table") lists the columns the first selected data
    ''' source holds.
    ''' </summary>
    Private Sub showColumns()
        lstUnSelected.Items.Clear()
        If cmbGroup.SelectedIndex = -1 Then Exit Sub
        Dim grp As typColGroup = DirectCast(cmbGroup.SelectedItem, typColGroup)
        Dim ids() As Integer = grp.ColID
        If grp.useTIPSYCustomColumns Then
            ReDim ids(-1)
            For i As Integer = 0 To curDataSource(0).ColImported.GetUpperBound(0)
                If curDataSource(0).ColImported(i) > 0 Then
                    ReDim Preserve ids(ids.GetUpperBound(0) + 1)
                    ids(ids.GetUpperBound(0)) = i
                End If
            Next
        End If
        lstUnSelected.Sorted = chkSort.Checked
        For Each id As Integer In ids
            Dim col As typCol = AppInfo(colGraph.AppTypeID).Col(id)
            If Not lstSelected.Items.Contains(col) Then lstUnSelected.Items.Add(col)
        Next
    End Sub

    Private Sub cmbGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGroup.SelectedIndexChanged
        If cmbGroup.SelectedIndex <> -1 Then chkSort.Checked = DirectCast(cmbGroup.SelectedItem, typColGroup).Sorted
        ShowList()
    End Sub

    Private Sub chkSort_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSort.CheckedChanged
        ShowList()
    End Sub

    ''' <summary>
    ''' Chosen items are appended to the selection, so the series keep the order they were added in.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click, lstUnSelected.DoubleClick
        Dim itms(lstUnSelected.SelectedItems.Count - 1) As Object
        lstUnSelected.SelectedItems.CopyTo(itms, 0)
        For Each itm As Object In itms
            lstSelected.Items.Add(itm)
        Next
        ShowList()
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemove.Click, lstSelected.DoubleClick
        Dim itms(lstSelected.SelectedItems.Count - 1) As Object
        lstSelected.SelectedItems.CopyTo(itms, 0)
        For Each itm As Object In itms
            lstSelected.Items.Remove(itm)
        Next
        ShowList()
    End Sub

End Class
