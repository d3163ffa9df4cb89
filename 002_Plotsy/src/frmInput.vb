' declared for the build; written by the issue on Plotsy's dialogs
Public Class frmInput
    Inherits System.Windows.Forms.Form
    Friend WithEvents txtText As New TextBox
    Friend WithEvents lblTitle As New Label
End Class
