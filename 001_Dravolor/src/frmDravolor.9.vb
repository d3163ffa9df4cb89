' Nested data holders for the form: a label's text, position, column, font index and alignment,
' and named sections with a top offset.
Partial Class frmDravolor
    Inherits System.Windows.Forms.Form

    Public Class clsLbl
        Friend Text As String
        Friend Top As Single
        Friend Col As Integer
        Friend FontID As Integer
        Friend Align As modForm.eAlign
    End Class
    Public Class clsSection
        Friend Name As String
        Friend Top As Integer
        ''' <summary>
        ''' Returns Name, so a section converts to its name wherever it is turned into text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Class
