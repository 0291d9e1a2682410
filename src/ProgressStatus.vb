' A status bar panel that paints its progress (0 to 100) as a bar.
Public Class ProgressStatus
    Inherits System.Windows.Forms.StatusBarPanel

    ''' <summary>
    ''' The bar this panel belongs to; WithEvents lets the panel handle the bar's DrawItem and paint
    ''' itself.
    ''' </summary>
    Private WithEvents parentBar As StatusBar
    Private progressValue As Integer

    Public Sub New(ByVal bar As StatusBar)
        MyBase.New()
        parentBar = bar
    End Sub

    Public Property progress() As Integer
        Get
            Return progressValue
        End Get
        Set(ByVal value As Integer)
            progressValue = value
            ' Invalidate makes the status bar repaint, which raises DrawItem, so the new value is
            ' drawn at once.
            parentBar.Invalidate()
        End Set
    End Property

    Private Sub parentBar_DrawItem(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles parentBar.DrawItem
        ' DrawItem is raised for every owner-drawn panel on the bar, so any panel but this one is
        ' left alone.
        If sbdevent.Panel IsNot Me Then Return
        Dim bounds As Rectangle = sbdevent.Bounds
        ' The multiplication comes before the integer division, so small values aren't lost: a
        ' 200-pixel panel at 37 fills 200 * 37 \ 100 = 74 pixels.
        bounds.Width = bounds.Width * progressValue \ 100
        sbdevent.Graphics.FillRectangle(SystemBrushes.Highlight, bounds)
    End Sub
End Class
