''' <summary>
''' The web service has no main window. The shared modules read fMain as the program's main form
''' and leave out their window work while it is Nothing.
''' </summary>
Module mdMain
    Public fMain As Form = Nothing
End Module
