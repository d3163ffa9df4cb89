Option Compare Text
Option Strict Off
Option Explicit On

Module modPrinting

    ''' <summary>
    ''' Place and size of the print preview window, kept between previews.
    ''' </summary>
    Friend cWindowPP As New clsWindowPos

End Module
