''' <summary>
''' Holds four module-wide Boolean flags with defaults for bringing to front, deleting temp files on
''' load and exit, and opening files on load.
''' </summary>
Module modSettings


    Friend BringToFront As Boolean = True
    Friend OnLoadDeleteTemp As Boolean = False
    Friend OnLoadOpenFiles As Boolean = True
    Friend OnExitDeleteTemp As Boolean = True

End Module
