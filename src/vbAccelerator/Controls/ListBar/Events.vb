Option Strict Off

Namespace vbAccelerator.Controls.ListBar


    ''' <summary>
    ''' Handler signature for item clicks, carrying ItemClickEventArgs.
    ''' </summary>
    Public Delegate Sub ItemClickEventHandler(ByVal sender As Object, ByVal eventArgs As ItemClickEventArgs)
    ''' <summary>
    ''' Handler signature for selection changes, carrying SelectionChangedEventArgs.
    ''' </summary>
    Public Delegate Sub SelectionChangedEventHandler(ByVal sender As Object, ByVal eventArgs As SelectionChangedEventArgs)
End Namespace
