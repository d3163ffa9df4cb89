''' <summary>
''' Input box of gInputBox: the caller sets Text, lblTitle and txtText, and reads txtText back when
''' ShowDialog returns OK. The buttons close the form through their DialogResult.
''' </summary>
Partial Public Class frmInput
    Inherits System.Windows.Forms.Form

End Class
