''' <summary>
''' Folder monitoring. cMonitor(0) is the temp monitor from AddTempMonitor, the others are the
''' user's monitors from monitor.dat. frmPLOTSY starts and stops their watchers (UpdateMonitoring).
''' </summary>
Module modMonitor
    Friend cMonitor() As clsMonitor = {}
    ''' <summary>
    ''' The monitor of pathTemp, where Dravolor writes the data it sends. It is not saved.
    ''' </summary>
    Friend TempMonitor As clsMonitor

    Friend Enum eSelectionMode
        none = 0
        addToSelection = 1
        replaceSelection = 2
    End Enum

    ''' <summary>
    ''' Filter is a file pattern such as "*.tdt". cInputTemplate Nothing means the files are Plotsy
    ''' data sources (LoadDataSource), otherwise text imported with that template.
    ''' </summary>
    Friend Class clsMonitor
        Friend Name As String = ""
        Friend Folder As String = ""
        Friend Filter As String = "*.tdt"
        Friend IsMonitoring As Boolean
        Friend LoadExisting As Boolean
        Friend OnCreate As Boolean
        Friend OnDelete As Boolean
        Friend OnRename As Boolean
        Friend OnModify As Boolean
        Friend BringToFront As Boolean
        Friend fsw As IO.FileSystemWatcher
        Friend cInputTemplate As clsTextTemplate
        Friend eAutoSelected As eSelectionMode
        Friend tmpCount As Integer
    End Class

    ''' <summary>
    ''' Dravolor writes name.tdt and its .tcl into pathTemp, the temp folder's Appname folder
    ''' (%TEMP%\Plotsy\), then brings Plotsy to the front or starts it. Files already there are loaded
    ''' at the start, new ones when they are written, and the new one is selected.
    ''' </summary>
    Friend Sub AddTempMonitor()
        TempMonitor = New clsMonitor
        With TempMonitor
            .Name = "Temp"
            .Folder = pathTemp
            .Filter = "*.tdt"
            .IsMonitoring = True
            .LoadExisting = True
            .OnCreate = True
            .OnDelete = True
            .OnRename = True
            .OnModify = True
            .BringToFront = True
            .eAutoSelected = eSelectionMode.replaceSelection
        End With
        ReDim Preserve cMonitor(cMonitor.GetUpperBound(0) + 1)
        cMonitor(cMonitor.GetUpperBound(0)) = TempMonitor
    End Sub

    ''' <summary>
    ''' Adds the monitors in path &amp; file to cMonitor. Each starts with a "*Monitor" line, then
    ''' TAB separated "field value" lines as SaveMonitor writes them. Template is an import template
    ''' name; one that is not in cTextTemplates leaves the files as Plotsy data sources.
    ''' </summary>
    Friend Sub LoadMonitor(ByVal path As String, ByVal file As String)
        If IO.File.Exists(path & file) = False Then Exit Sub
        Dim cMon As clsMonitor = Nothing
        For Each line As String In IO.File.ReadAllLines(path & file)
            Dim itm() As String = line.Split(Chr(9))
            If itm(0) = "*Monitor" Then
                cMon = New clsMonitor
                ReDim Preserve cMonitor(cMonitor.GetUpperBound(0) + 1)
                cMonitor(cMonitor.GetUpperBound(0)) = cMon
            ElseIf cMon IsNot Nothing AndAlso itm.GetUpperBound(0) >= 1 Then
                Select Case itm(0)
                    Case "Name" : cMon.Name = itm(1)
                    Case "Folder" : cMon.Folder = itm(1)
                    Case "Filter" : cMon.Filter = itm(1)
                    Case "IsMonitoring" : cMon.IsMonitoring = CBool(itm(1))
                    Case "LoadExisting" : cMon.LoadExisting = CBool(itm(1))
                    Case "OnCreate" : cMon.OnCreate = CBool(itm(1))
                    Case "OnDelete" : cMon.OnDelete = CBool(itm(1))
                    Case "OnRename" : cMon.OnRename = CBool(itm(1))
                    Case "OnModify" : cMon.OnModify = CBool(itm(1))
                    Case "BringToFront" : cMon.BringToFront = CBool(itm(1))
                    Case "Selection" : cMon.eAutoSelected = CType([Enum].Parse(GetType(eSelectionMode), itm(1), True), eSelectionMode)
                    Case "Template"
                        For Each cT As clsTextTemplate In cTextTemplates
                            If cT.TemplateName = itm(1) Then cMon.cInputTemplate = cT
                        Next
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes every monitor but the temp monitor to path &amp; file, in the form LoadMonitor reads.
    ''' </summary>
    Friend Sub SaveMonitor(ByVal path As String, ByVal file As String)
        Dim sb As New System.Text.StringBuilder
        For Each cMon As clsMonitor In cMonitor
            If cMon Is TempMonitor Then Continue For
            With cMon
                sb.AppendLine("*Monitor")
                sb.AppendLine("Name" & vbTab & .Name)
                sb.AppendLine("Folder" & vbTab & .Folder)
                sb.AppendLine("Filter" & vbTab & .Filter)
                sb.AppendLine("IsMonitoring" & vbTab & .IsMonitoring.ToString)
                sb.AppendLine("LoadExisting" & vbTab & .LoadExisting.ToString)
                sb.AppendLine("OnCreate" & vbTab & .OnCreate.ToString)
                sb.AppendLine("OnDelete" & vbTab & .OnDelete.ToString)
                sb.AppendLine("OnRename" & vbTab & .OnRename.ToString)
                sb.AppendLine("OnModify" & vbTab & .OnModify.ToString)
                sb.AppendLine("BringToFront" & vbTab & .BringToFront.ToString)
                sb.AppendLine("Selection" & vbTab & .eAutoSelected.ToString)
                If .cInputTemplate IsNot Nothing Then sb.AppendLine("Template" & vbTab & .cInputTemplate.TemplateName)
            End With
        Next
        IO.File.WriteAllText(path & file, sb.ToString)
    End Sub
End Module
