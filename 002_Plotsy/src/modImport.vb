' declared for the build; written by the issue on text import
Module modImport
    Friend cTextTemplates() As clsTextTemplate = {}
    Friend cTextFile As New clsTextFile

    Friend Enum eDelim
        Fixed = 0
        TASS = 1
    End Enum

    Friend Class clsTextColumn
        Friend Name As String = ""
        Friend Units As String = ""
        Friend firstChar As Integer
        Friend numbChar As Integer
        Friend decimals As Integer
    End Class

    Friend Class clsTextTemplate
        Friend TemplateName As String = ""
        Friend Extention As String = ""
        Friend eDel As eDelim
        Friend RowFirst As Integer
        Friend cColumns() As clsTextColumn = {}
    End Class

    Friend Class clsTextFile
        Friend Path As String = ""
        Friend File As String = ""
        Friend FromClipboard As Boolean
        Friend DataRows() As String = {}
        Friend cTemplate As clsTextTemplate
    End Class

    Friend Sub LoadTemplates()
    End Sub
End Module
