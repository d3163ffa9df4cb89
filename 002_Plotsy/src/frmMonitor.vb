' declared for the build; written by the issue on folder monitoring
Public Class frmMonitor
    Inherits System.Windows.Forms.Form
End Class
