''' <summary>
''' Opened by ImportFiles and by Paste as new Data Source with cTextFile loaded: shows its rows
''' and the template chosen for them. Choosing another sets cTextFile.cTemplate; OK imports.
''' </summary>
Partial Public Class frmImport

    Private Sub frmImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If cTextFile.FromClipboard Then
            lblFile.Text = "Clipboard"
        Else
            lblFile.Text = cTextFile.Path & cTextFile.File
        End If

        ' A ruler over the rows: the digit n stands at character 10 * n, so the characters of the
        ' template's columns can be counted off.
        Dim ruler As String = ""
        For i As Integer = 1 To 25
            ruler &= "....:...." & (i Mod 10).ToString
        Next
        txtRows.Text = ruler & vbCrLf & String.Join(vbCrLf, cTextFile.DataRows)

        For Each cT As clsTextTemplate In cTextTemplates
            cmbTemplate.Items.Add(cT.TemplateName)
        Next
        cmbTemplate.SelectedIndex = Array.IndexOf(cTextTemplates, cTextFile.cTemplate)
    End Sub

    ''' <summary>
    ''' Lists the columns of the chosen template with their characters counted from 1.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
        cTextFile.cTemplate = cTextTemplates(cmbTemplate.SelectedIndex)
        With cTextFile.cTemplate
            If .eDel = eDelim.TASS Then
                lblRows.Text = "Data: the rows after the ""---"" line"
            Else
                lblRows.Text = "Data: from row " & (.RowFirst + 1).ToString
            End If
            lstColumns.Items.Clear()
            For Each cC As clsTextColumn In .cColumns
                Dim units As String = ""
                If cC.Units <> "" Then units = " (" & cC.Units & ")"
                lstColumns.Items.Add(cC.Name & units & ": characters " & (cC.firstChar + 1).ToString & " to " & (cC.firstChar + cC.numbChar).ToString)
            Next
        End With
    End Sub
End Class
