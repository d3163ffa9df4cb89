' Stand-in for the growth-model host program (TIPSY's wintipsy.exe), which is not part of this
' project. Dravolor's "Return to TIPSY" starts it, or finds it running and brings it to the front.
' It opens a window and does nothing else.
Public Class frmWintipsy
    Inherits Form

    Public Sub New()
        Text = "TIPSY (stand-in)"
    End Sub

End Class

Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New frmWintipsy
        End Sub

    End Class

End Namespace
