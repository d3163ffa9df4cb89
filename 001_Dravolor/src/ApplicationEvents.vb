Namespace My

    Partial Friend Class MyApplication

        ' The default instance: other code calls the main form through frmDravolor.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Dravolor.frmDravolor
        End Sub

    End Class

End Namespace
