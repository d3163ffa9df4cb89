' declared for the build; written by the issue on Plotsy's dialogs
Public Class frmColumns
    Inherits System.Windows.Forms.Form
    Friend colGraph As clsGraph
    Friend SelMode As eSelMode
    Friend WithEvents chkSort As New CheckBox
    Friend WithEvents cmbGroup As New ComboBox
    Friend WithEvents lblGroup As New Label
    Friend WithEvents lblSelected As New Label
    Friend WithEvents lblUnSelected As New Label
    Friend WithEvents lstSelected As New ListBox

    Friend Sub showTheme()
    End Sub
End Class
