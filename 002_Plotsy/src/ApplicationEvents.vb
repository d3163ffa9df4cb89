Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Plotsy opens with frmPLOTSY as its main form.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Plotsy.frmPLOTSY
        End Sub
    End Class
End Namespace
