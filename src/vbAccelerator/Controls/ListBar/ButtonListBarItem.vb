Namespace vbAccelerator.Controls.ListBar

    ''' <summary>
    ''' An item of the list bar, carried by the list bar's event arguments.
    ''' </summary>
    Public Class ButtonListBarItem
    End Class

End Namespace
