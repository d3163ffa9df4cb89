' declared for the build; written by the issue on Plotsy's dialogs
Public Class frmStyle
    Inherits System.Windows.Forms.Form
End Class
