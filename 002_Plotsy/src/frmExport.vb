' declared for the build; written by the issue on Plotsy's dialogs
Public Class frmExport
    Inherits System.Windows.Forms.Form
    Friend WithEvents optDelTab As New RadioButton
    Friend WithEvents optDelComma As New RadioButton
    Friend WithEvents optDelSpace As New RadioButton
    Friend WithEvents optDelOther As New RadioButton
    Friend WithEvents txtDelOther As New TextBox
    Friend WithEvents chkHeader As New CheckBox
    Friend WithEvents chkRunInfo As New CheckBox
    Friend WithEvents chkColumnHeaders As New CheckBox
End Class
