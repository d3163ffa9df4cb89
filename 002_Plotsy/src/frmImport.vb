' declared for the build; written by the issue on text import
Public Class frmImport
    Inherits System.Windows.Forms.Form
End Class
