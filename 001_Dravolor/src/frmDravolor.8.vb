Imports System.IO

Partial Public Class frmDravolor
    Inherits Form

End Class
