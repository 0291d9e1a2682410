' Two read-only event-argument classes carry list bar events to handlers. One reports the item
' that became selected. The other reports a clicked item with the click point and mouse button.
' Each constructor stores its arguments in private fields, which are exposed only through
' read-only properties.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices
Namespace vbAccelerator.Controls.ListBar

Public Class SelectionChangedEventArgs
    ' Selection has changed or something has been selected
    Private m_item As ButtonListBarItem = Nothing
    <Description("Gets the item that selection has changed to")> _
    Public ReadOnly Property Item() As ButtonListBarItem
       Get
            Return m_item
        End Get
    End Property
    <Description("Creates a new instance of the SelectionChangedEventArgs class for the specified item")> _
    Public Sub New(ByVal item As ButtonListBarItem)
        m_item = item
    End Sub
End Class

Public Class ItemClickEventArgs
    ' Item has been clicked by pressing enter or clicking
    Private m_item As ButtonListBarItem = Nothing
    ''' <summary>
    ''' The point is stored exactly as passed. X and Y read 0 for keyboard clicks only if the caller
    ''' passes Point.Empty or a point at 0,0.
    ''' </summary>
    Private m_ptClick As Point
    ''' <summary>
    ''' The descriptions say a value of None marks a keyboard click, which lets handlers tell mouse
    ''' clicks from key presses.
    ''' </summary>
    Private m_button As MouseButtons
    
    <Description("Gets the item that selection has changed to")> _
    Public ReadOnly Property Item() As ButtonListBarItem
       Get
            Return m_item
        End Get
    End Property
    <Description("Gets the X position of the mouse if the item click was done using the Mouse.  If the click was done using keys, this property is 0.  Check MouseButton parameter to see if it was a mouse event.")> _
    Public ReadOnly Property X() As Integer
        Get
            Return m_ptClick.X
        End Get
    End Property
    <Description("Gets the Y position of the mouse if the item click was done using the Mouse.  If the click was done using keys, this property is 0.  Check MouseButton parameter to see if it was a mouse event.")> _
    Public ReadOnly Property Y() As Integer
        Get
            Return m_ptClick.Y
        End Get
    End Property
    <Description("Gets the mouse button used to perform the item click if it was done using the Mouse.  If the click was done using keys, the button will be set to None.")> _
    Public ReadOnly Property Button() As MouseButtons
        Get
            Return m_button
        End Get
    End Property
    <Description("Creates a new instance of the ItemClickEventArgs class")> _
    Public Sub New(ByVal item As ButtonListBarItem, ByVal ptClick As Point, ByVal button As MouseButtons)
        ' The values are stored without validation, so they reach handlers exactly as the caller
        ' supplied them.
        m_ptClick = ptClick
        m_item = item
        m_button = button
    End Sub
End Class

End Namespace
