''' <summary>
''' Text import: the templates that say where each column of a fixed-width text file lies, and the
''' text file (or clipboard text) being imported. ImportFile in modPLOTSY reads cTextFile with its
''' cTemplate.
''' </summary>
Module modImport
    Friend cTextTemplates() As clsTextTemplate = {}
    Friend cTextFile As New clsTextFile

    ''' <summary>
    ''' Fixed: data from row RowFirst on. TASS: data after the first line that starts with "---",
    ''' the lines above it are the header. Both cut the columns out by character position.
    ''' </summary>
    Friend Enum eDelim
        Fixed = 0
        TASS = 1
    End Enum

    ''' <summary>
    ''' firstChar is 0-based, so a column in characters 1 to 6 has firstChar 0 and numbChar 6.
    ''' </summary>
    Friend Class clsTextColumn
        Friend Name As String = ""
        Friend Units As String = ""
        Friend firstChar As Integer
        Friend numbChar As Integer
        Friend decimals As Integer
    End Class

    ''' <summary>
    ''' TemplateName is also the AppType of the imported data sources. Extention is a comma
    ''' separated list of file extensions without the dot, e.g. "txt,dat".
    ''' </summary>
    Friend Class clsTextTemplate
        Friend TemplateName As String = ""
        Friend Extention As String = ""
        Friend eDel As eDelim
        Friend RowFirst As Integer
        Friend cColumns() As clsTextColumn = {}
    End Class

    ''' <summary>
    ''' Path keeps its trailing "\". Clipboard text has no file: FromClipboard is set and File only
    ''' names the data source.
    ''' </summary>
    Friend Class clsTextFile
        Friend Path As String = ""
        Friend File As String = ""
        Friend FromClipboard As Boolean
        Friend DataRows() As String = {}
        Friend cTemplate As clsTextTemplate
    End Class

    ''' <summary>
    ''' Reads every *.tpl file in pathProg, then in pathTemplates, into cTextTemplates, in name
    ''' order. One template a file, TAB separated lines:
    '''   Name, Extention, Delimiter (Fixed or TASS), RowFirst, and one line a column:
    '''   Column name units firstChar numbChar decimals. Other lines (e.g. "' comment") are skipped.
    ''' </summary>
    Friend Sub LoadTemplates()
        ReDim cTextTemplates(-1)
        For Each folder As String In New String() {pathProg, pathTemplates}
            If IO.Directory.Exists(folder) = False Then Continue For
            Dim files() As String = IO.Directory.GetFiles(folder, "*.tpl")
            Array.Sort(files)
            For Each filename As String In files
                Dim cT As New clsTextTemplate
                For Each line As String In IO.File.ReadAllLines(filename)
                    Dim itm() As String = line.Split(Chr(9))
                    Select Case itm(0)
                        Case "Name" : cT.TemplateName = itm(1)
                        Case "Extention" : cT.Extention = itm(1)
                        Case "Delimiter" : cT.eDel = CType([Enum].Parse(GetType(eDelim), itm(1), True), eDelim)
                        Case "RowFirst" : cT.RowFirst = CInt(itm(1))
                        Case "Column"
                            Dim cC As New clsTextColumn
                            cC.Name = itm(1)
                            cC.Units = itm(2)
                            cC.firstChar = CInt(itm(3))
                            cC.numbChar = CInt(itm(4))
                            cC.decimals = CInt(itm(5))
                            ReDim Preserve cT.cColumns(cT.cColumns.GetUpperBound(0) + 1)
                            cT.cColumns(cT.cColumns.GetUpperBound(0)) = cC
                    End Select
                Next
                ReDim Preserve cTextTemplates(cTextTemplates.GetUpperBound(0) + 1)
                cTextTemplates(cTextTemplates.GetUpperBound(0)) = cT
            Next
        Next
    End Sub
End Module
