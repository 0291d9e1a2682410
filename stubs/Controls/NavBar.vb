' Stand-in for DevExpress's XtraNavBar navigation bar, which is not to be had here.
' Written from the program's own calls: a bar that draws each group's caption and its item
' links; clicking a link raises its item's LinkClicked.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevExpress.XtraNavBar

    Public Enum NavBarImage
        [Default]
        Large
        Small
    End Enum

    Public Enum NavBarGroupStyle
        [Default]
        LargeIconsList
        SmallIconsList
    End Enum

    Public Class NavBarLinkEventArgs
        Inherits EventArgs
        Public ReadOnly Link As NavBarItemLink

        Public Sub New(ByVal link As NavBarItemLink)
            Me.Link = link
        End Sub
    End Class

    Public Delegate Sub NavBarLinkEventHandler(ByVal sender As Object, ByVal e As NavBarLinkEventArgs)

    Public Class NavBarItem
        Inherits Component
        Public Caption As String
        Public Name As String
        ''' <summary>
        ''' Image indexes and images are kept but never drawn by this stub, unlike the XtraNavBar,
        ''' which shows them beside the captions.
        ''' </summary>
        Public LargeImageIndex As Integer = -1
        Public SmallImageIndex As Integer = -1
        Public LargeImage As Image
        Public SmallImage As Image

        Public Event LinkClicked As NavBarLinkEventHandler

        Public Sub PerformClick(ByVal link As NavBarItemLink)
            RaiseEvent LinkClicked(Me, New NavBarLinkEventArgs(link))
        End Sub
    End Class

    Public Class NavBarItemLink
        Public ReadOnly Item As NavBarItem

        Public Sub New(ByVal item As NavBarItem)
            Me.Item = item
        End Sub
    End Class

    Public Class NavBarGroup
        Inherits Component
        Public Caption As String
        Public Name As String
        ''' <summary>
        ''' Expanded is never read here, so every group's links are always listed, unlike the
        ''' XtraNavBar, where a collapsed group hides its links.
        ''' </summary>
        Public Expanded As Boolean
        Public GroupCaptionUseImage As NavBarImage
        Public GroupStyle As NavBarGroupStyle
        Public ReadOnly ItemLinks As New List(Of NavBarItemLink)
    End Class

    Public Class OptionsNavPane
        Public ExpandedWidth As Integer
    End Class

    Namespace ViewInfo
        Public Class AdvExplorerBarViewInfoRegistrator
        End Class
    End Namespace

    Public Class NavBarControl
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Groups As New List(Of NavBarGroup)
        Public ReadOnly Items As New List(Of NavBarItem)
        Public ReadOnly OptionsNavPane As New OptionsNavPane
        Public ActiveGroup As NavBarGroup
        Public ContentButtonHint As String
        Public LargeImages As ImageList
        Public View As Object
        Private Const LineHeight As Integer = 22

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.FromArgb(214, 223, 247)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ' Each group is a caption line followed by one line for each of its links.
        Private Iterator Function Lines() As IEnumerable(Of Object)
            For Each group As NavBarGroup In Groups
                Yield group
                For Each link As NavBarItemLink In group.ItemLinks
                    Yield link
                Next
            Next
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim y As Integer = 4
            Dim color As Color = If(Enabled, SystemColors.ControlText, SystemColors.GrayText)
            Using bold As New Font(Font, FontStyle.Bold)
                For Each line As Object In Lines()
                    If TypeOf line Is NavBarGroup Then
                        e.Graphics.FillRectangle(Brushes.SteelBlue, 4, y, Width - 8, LineHeight - 2)
                        TextRenderer.DrawText(e.Graphics, DirectCast(line, NavBarGroup).Caption, bold, New Point(8, y + 3), Drawing.Color.White)
                    Else
                        TextRenderer.DrawText(e.Graphics, DirectCast(line, NavBarItemLink).Item.Caption, New Font(Font, FontStyle.Underline), New Point(20, y + 3), color)
                    End If
                    y += LineHeight
                Next
            End Using
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim index As Integer = (e.Y - 4) \ LineHeight
            Dim all As List(Of Object) = Lines().ToList()
            If index >= 0 AndAlso index < all.Count AndAlso TypeOf all(index) Is NavBarItemLink Then
                Dim link As NavBarItemLink = DirectCast(all(index), NavBarItemLink)
                link.Item.PerformClick(link)
            End If
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            Invalidate()
        End Sub
    End Class

End Namespace
