' Stand-in for ComponentOne's C1.Win.C1FlexGrid grid control, which is not to be had here.
' Written from the program's own calls: a control that keeps and paints a grid of cells
' (row 0 holds the captions), with the members that TorvaVan uses and nothing more.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None
        Columns
        Rows
        Both
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
        MultiColumn
    End Enum

    Public Enum FocusRectEnum
        None
        Light
        Heavy
    End Enum

    Public Enum KeyActionEnum
        None
        MoveDown
        MoveAcross
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Cell
        Row
    End Enum

    Public Enum CheckEnum
        None
        Checked
        Unchecked
    End Enum

    Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Enum ImageAlignEnum
        LeftTop
        CenterCenter
    End Enum

    Public Class CellStyle
        Public Name As String
        ''' <summary>
        ''' WordWrap and ImageAlign are stored but never read by the painting, so text is never
        ''' wrapped and images are always drawn at a cell's top left; C1FlexGrid honours both.
        ''' </summary>
        Public WordWrap As Boolean
        Public ImageAlign As ImageAlignEnum
        Friend Bold As Boolean
    End Class

    Public Class CellStyleCollection
        Public ReadOnly Normal As New CellStyle With {.Name = "Normal"}
        Public ReadOnly Frozen As New CellStyle With {.Name = "Frozen", .Bold = True}

        ''' <summary>
        ''' In this stub the new style is only returned and is not kept in the collection, unlike
        ''' C1FlexGrid, where Add stores the named style so it can later be looked up by name.
        ''' </summary>
        Public Function Add(ByVal name As String) As CellStyle
            Return New CellStyle With {.Name = name}
        End Function
    End Class

    Public Class Column
        Public Width As Integer
        Public AllowResizing As Boolean = True
        Public AllowEditing As Boolean = True
        Public Visible As Boolean = True
        ''' <summary>
        ''' DataType and Style are kept but never read here, so every cell is shown and edited as
        ''' plain text whatever type is set; C1FlexGrid formats, edits and sorts a column according
        ''' to its DataType.
        ''' </summary>
        Public DataType As Type
        Public Style As CellStyle
    End Class

    Public Class ColumnCollection
        Friend ReadOnly List As New List(Of Column)

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    Public Class Row
        Friend Grid As C1FlexGrid
        Friend ReadOnly Values As New Dictionary(Of Integer, Object)
        Friend ReadOnly Images As New Dictionary(Of Integer, Image)
        Friend ReadOnly Checks As New Dictionary(Of Integer, CheckEnum)
        Public UserData As Object
        Public Style As CellStyle

        Public ReadOnly Property Index() As Integer
            Get
                Return Grid.Rows.List.IndexOf(Me)
            End Get
        End Property

        Default Public Property Item(ByVal col As Integer) As Object
            Get
                Dim value As Object = Nothing
                Values.TryGetValue(col, value)
                Return value
            End Get
            Set(ByVal value As Object)
                Values(col) = value
                Grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class RowCollection
        Friend Grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Row)
        Public DefaultSize As Integer = 18

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return List(index)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                While List.Count < value
                    Add()
                End While
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                Grid.Changed()
            End Set
        End Property

        Public Function Add() As Row
            Return Insert(List.Count)
        End Function

        Public Function Insert(ByVal index As Integer) As Row
            Dim newRow As New Row With {.Grid = Grid}
            List.Insert(index, newRow)
            Grid.Changed()
            Return newRow
        End Function

        Public Sub Remove(ByVal index As Integer)
            List.RemoveAt(index)
            Grid.Changed()
        End Sub

        Public Sub RemoveRange(ByVal index As Integer, ByVal count As Integer)
            List.RemoveRange(index, count)
            Grid.Changed()
        End Sub
    End Class

    Public Class CellRange
        Private ReadOnly owner As Row
        Private ReadOnly col As Integer

        Friend Sub New(ByVal owner As Row, ByVal col As Integer)
            Me.owner = owner
            Me.col = col
        End Sub

        Public Property Checkbox() As CheckEnum
            Get
                Dim value As CheckEnum = CheckEnum.None
                owner.Checks.TryGetValue(col, value)
                Return value
            End Get
            Set(ByVal value As CheckEnum)
                owner.Checks(col) = value
                owner.Grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Row As Integer
        Public ReadOnly Col As Integer

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)

    Public Class C1FlexGrid
        Inherits ScrollableControl
        Implements ISupportInitialize

        Public ReadOnly Rows As New RowCollection
        Public ReadOnly Cols As New ColumnCollection
        Public ReadOnly Styles As New CellStyleCollection
        Public AllowEditing As Boolean = True
        ''' <summary>
        ''' AllowDelete, AllowDragging, AllowSorting, FocusRect, KeyActionEnter, SelectionMode and
        ''' StyleInfo are only stored here and change nothing, unlike C1FlexGrid, where they change
        ''' how the grid behaves and draws.
        ''' </summary>
        Public AllowDelete As Boolean
        Public AllowDragging As AllowDraggingEnum
        Public AllowSorting As AllowSortingEnum
        Public FocusRect As FocusRectEnum
        Public KeyActionEnter As KeyActionEnum
        Public SelectionMode As SelectionModeEnum
        Public StyleInfo As String
        Public Col As Integer = -1
        Private currentRow As Integer = -1
        Private addNew As Boolean
        Private columnInfoText As String
        Private editor As TextBox
        Private editRow, editCol As Integer

        Public Event SelChange As EventHandler
        Public Event AfterEdit As RowColEventHandler

        Public Sub New()
            Rows.Grid = Me
            Rows.Add()
            DoubleBuffered = True
            BackColor = Color.White
            AutoScroll = True
        End Sub

        ' "count,fixed,...,default width,Columns:0{Width:21;Caption:"x";}<tab>1{...}<tab>"
        Public Property ColumnInfo() As String
            Get
                Return columnInfoText
            End Get
            Set(ByVal value As String)
                columnInfoText = value
                Dim head As String() = Split(Split(value, "Columns:")(0), ",")
                Cols.List.Clear()
                For i As Integer = 1 To CInt(head(0))
                    Cols.List.Add(New Column With {.Width = If(head.Length > 5 AndAlso IsNumeric(head(5)), CInt(head(5)), 80)})
                Next
                If InStr(value, "Columns:") = 0 Then Return
                For Each entry As String In Split(Split(value, "Columns:")(1), vbTab)
                    If InStr(entry, "{") = 0 Then Continue For
                    Dim column As Column = Cols(CInt(Split(entry, "{")(0)))
                    For Each pair As String In Split(Split(Split(entry, "{")(1), "}")(0), ";")
                        Dim key As String = Split(pair, ":")(0)
                        Dim text As String = Mid(pair, Len(key) + 2)
                        Select Case key
                            Case "Width" : column.Width = CInt(text)
                            Case "Caption" : Rows(0)(Cols.List.IndexOf(column)) = text.Trim(""""c)
                            Case "AllowEditing" : column.AllowEditing = CBool(text)
                            Case "AllowResizing" : column.AllowResizing = CBool(text)
                            Case "Visible" : column.Visible = CBool(text)
                        End Select
                    Next
                Next
                Changed()
            End Set
        End Property

        ' Shows an empty last row which becomes a new row when the user types into it.
        Public Property AllowAddNew() As Boolean
            Get
                Return addNew
            End Get
            Set(ByVal value As Boolean)
                addNew = value
                Changed()
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return Rows(row)(col)
            End Get
            Set(ByVal value As Object)
                Rows(row)(col) = value
            End Set
        End Property

        ' The current row; setting it raises SelChange.
        Public Property Row() As Integer
            Get
                Return currentRow
            End Get
            Set(ByVal value As Integer)
                If value = currentRow Then Return
                currentRow = value
                Invalidate()
                RaiseEvent SelChange(Me, EventArgs.Empty)
            End Set
        End Property

        ' Adds a row from tab-separated cells, starting at column 0.
        Public Sub AddItem(ByVal items As String)
            Dim newRow As Row = Rows.Add()
            Dim cells As String() = Split(items, vbTab)
            For i As Integer = 0 To cells.Length - 1
                newRow(i) = cells(i)
            Next
        End Sub

        Public Sub RemoveItem(ByVal index As Integer)
            Rows.Remove(index)
            If currentRow >= Rows.Count Then Row = Rows.Count - 1
        End Sub

        Public Sub SetCellImage(ByVal row As Integer, ByVal col As Integer, ByVal img As Image)
            Rows(row).Images(col) = img
            Invalidate()
        End Sub

        Public Function GetCellRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Return New CellRange(Rows(row), col)
        End Function

        ' Sorts the rows below the caption row by the text of one column; equal rows keep their order.
        Public Sub Sort(ByVal flags As SortFlags, ByVal col As Integer)
            ' Rows are compared by their text in the current culture, unlike C1FlexGrid, which
            ' compares typed values, so here "10" sorts before "9". Only row 0 stays in place,
            ' where C1FlexGrid keeps every fixed row.
            Dim body As List(Of Row) = Rows.List.GetRange(1, Rows.Count - 1)
            Dim sorted As IEnumerable(Of Row)
            If flags = SortFlags.Descending Then
                sorted = body.OrderByDescending(Function(r) CStr(r(col) & ""), StringComparer.CurrentCulture)
            Else
                sorted = body.OrderBy(Function(r) CStr(r(col) & ""), StringComparer.CurrentCulture)
            End If
            Rows.List.RemoveRange(1, body.Count)
            Rows.List.AddRange(sorted.ToList())
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Changed()
        End Sub

        Friend Sub Changed()
            AutoScrollMinSize = New Size(0, (Rows.Count + If(addNew, 1, 0)) * Rows.DefaultSize)
            Invalidate()
        End Sub

        Private Function ColumnLeft(ByVal col As Integer) As Integer
            Dim x As Integer = AutoScrollPosition.X
            For i As Integer = 0 To col - 1
                If Cols(i).Visible Then x += Cols(i).Width
            Next
            Return x
        End Function

        Private Sub HitTest(ByVal p As Point, ByRef row As Integer, ByRef col As Integer)
            row = (p.Y - AutoScrollPosition.Y) \ Rows.DefaultSize
            col = -1
            For i As Integer = 0 To Cols.Count - 1
                If Cols(i).Visible AndAlso p.X >= ColumnLeft(i) AndAlso p.X < ColumnLeft(i) + Cols(i).Width Then col = i
            Next
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim h As Integer = Rows.DefaultSize
            Using bold As New Font(Font, FontStyle.Bold)
                For r As Integer = 0 To Rows.Count - 1 + If(addNew, 1, 0)
                    Dim y As Integer = r * h + AutoScrollPosition.Y
                    If y + h < 0 OrElse y > Height Then Continue For
                    For c As Integer = 0 To Cols.Count - 1
                        If Not Cols(c).Visible Then Continue For
                        Dim cell As New Rectangle(ColumnLeft(c), y, Cols(c).Width, h)
                        If r = 0 Then
                            g.FillRectangle(SystemBrushes.Control, cell)
                        ElseIf r = currentRow Then
                            g.FillRectangle(SystemBrushes.Highlight, cell)
                        End If
                        g.DrawRectangle(Pens.Silver, cell)
                        If r >= Rows.Count Then Continue For
                        Dim thisRow As Row = Rows(r)
                        Dim box As CheckEnum = CheckEnum.None
                        If thisRow.Checks.TryGetValue(c, box) AndAlso box <> CheckEnum.None Then
                            ControlPaint.DrawCheckBox(g, cell.X + 2, cell.Y + 2, 13, 13, If(box = CheckEnum.Checked, ButtonState.Checked, ButtonState.Normal))
                        End If
                        Dim img As Image = Nothing
                        If thisRow.Images.TryGetValue(c, img) AndAlso img IsNot Nothing Then g.DrawImage(img, cell.X + 1, cell.Y + 1)
                        Dim text As String = CStr(thisRow(c) & "")
                        Dim cellFont As Font = If(r = 0 OrElse (thisRow.Style IsNot Nothing AndAlso thisRow.Style.Bold), bold, Font)
                        TextRenderer.DrawText(g, text, cellFont, cell, If(r = currentRow AndAlso r > 0, SystemColors.HighlightText, ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    Next
                Next
            End Using
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            CommitEdit()
            Dim r, c As Integer
            HitTest(e.Location, r, c)
            If r < 1 OrElse c < 0 OrElse r > Rows.Count - 1 + If(addNew, 1, 0) Then Return
            Col = c
            Row = r
            If r < Rows.Count Then
                Dim range As CellRange = GetCellRange(r, c)
                If range.Checkbox = CheckEnum.Checked Then
                    range.Checkbox = CheckEnum.Unchecked
                ElseIf range.Checkbox = CheckEnum.Unchecked Then
                    range.Checkbox = CheckEnum.Checked
                End If
            End If
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            StartEdit(Nothing)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not Char.IsControl(e.KeyChar) Then StartEdit(e.KeyChar.ToString())
        End Sub

        ' Puts a text box over the current cell where the grid and its column allow editing.
        Public Sub StartEdit(ByVal typed As String)
            If Not AllowEditing OrElse currentRow < 1 OrElse Col < 0 OrElse Not Cols(Col).AllowEditing Then Return
            If currentRow > Rows.Count OrElse (currentRow = Rows.Count AndAlso Not addNew) Then Return
            If currentRow < Rows.Count AndAlso GetCellRange(currentRow, Col).Checkbox <> CheckEnum.None Then Return
            editRow = currentRow
            editCol = Col
            editor = New TextBox With {.Bounds = New Rectangle(ColumnLeft(Col), currentRow * Rows.DefaultSize + AutoScrollPosition.Y, Cols(Col).Width, Rows.DefaultSize), .Font = Font}
            editor.Text = If(typed, If(editRow < Rows.Count, CStr(Item(editRow, editCol) & ""), ""))
            AddHandler editor.KeyDown, AddressOf EditorKeyDown
            AddHandler editor.LostFocus, Sub() CommitEdit()
            Controls.Add(editor)
            editor.Focus()
            editor.SelectionStart = editor.Text.Length
        End Sub

        Private Sub EditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                CommitEdit()
                e.Handled = True
            ElseIf e.KeyCode = Keys.Escape Then
                CloseEditor()
            End If
        End Sub

        ' Stores the edited text (a new row where the empty last row was typed into) and raises AfterEdit.
        Public Sub CommitEdit()
            If editor Is Nothing Then Return
            Dim text As String = editor.Text
            CloseEditor()
            If editRow = Rows.Count Then Rows.Add()
            Item(editRow, editCol) = text
            RaiseEvent AfterEdit(Me, New RowColEventArgs(editRow, editCol))
        End Sub

        Private Sub CloseEditor()
            Dim box As TextBox = editor
            editor = Nothing
            If box Is Nothing Then Return
            Controls.Remove(box)
            box.Dispose()
            Focus()
        End Sub
    End Class

End Namespace
