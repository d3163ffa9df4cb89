''' <summary>
''' Options of File > Export ASCII. ExportASCII reads the delimiter buttons and check boxes after
''' ShowDialog returns OK.
''' </summary>
Partial Public Class frmExport
    Inherits System.Windows.Forms.Form

    Private Sub optDelOther_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDelOther.CheckedChanged
        txtDelOther.Enabled = optDelOther.Checked
    End Sub

End Class
