' declared for the build; written by the issue on folder monitoring
Module modMonitor
    Friend cMonitor() As clsMonitor = {}

    Friend Enum eSelectionMode
        none = 0
        addToSelection = 1
        replaceSelection = 2
    End Enum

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

    Friend Sub AddTempMonitor()
    End Sub

    Friend Sub LoadMonitor(ByVal path As String, ByVal file As String)
    End Sub

    Friend Sub SaveMonitor(ByVal path As String, ByVal file As String)
    End Sub
End Module
