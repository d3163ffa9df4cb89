''' <summary>
''' Holds assembly-wide default settings for metafile output, window focus, and temp-file and
''' file-opening behaviour at startup and exit, as fields any code in the assembly can change.
''' </summary>
Module modSettings

    'Graphics Settings
    Friend gEmfType As Imaging.EmfType = Imaging.EmfType.EmfOnly
    Friend BringToFront As Boolean = True

    'Startup Settings
    Friend OnLoadDeleteTemp As Boolean = False
    Friend OnLoadOpenFiles As Boolean = True

    'Close Settings
    Friend OnExitDeleteTemp As Boolean = True


End Module
