' declared for the build; written by the issue on Plotsy's dialogs
Public Class frmData
    Inherits System.Windows.Forms.Form
    Friend curDataSource As clsDataSource

    Friend Sub ShowRunData()
    End Sub
End Class
