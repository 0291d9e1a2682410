' The options for every user of this copy of the program, kept in options.xml beside it.
Public Class clsGlobalOptions
    Public OnlyUpdateEXE As Boolean = False
End Class
