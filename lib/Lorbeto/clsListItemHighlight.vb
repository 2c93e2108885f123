Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Marks where a dragged item will land in a ListView: a line across the top of the item under
''' the mouse.
''' </summary>
Public Class clsListItemHighlight
    ''' <summary>
    ''' Draws the mark over the item under the mouse. Highlighted holds the marked area; the old
    ''' one is repainted when the mark moves, and it is empty when no item is under the mouse.
    ''' </summary>
    Public Sub HighlightTarget(ByVal e As DragEventArgs, ByVal List As ListView, ByRef Highlighted As Rectangle)
        Dim Target As Point = List.PointToClient(New Point(e.X, e.Y))
        Dim Item As ListViewItem = List.GetItemAt(Target.X, Target.Y)
        Dim Mark As Rectangle = Rectangle.Empty
        If Item IsNot Nothing Then Mark = New Rectangle(0, Item.Bounds.Top, List.ClientSize.Width, 2)
        If Mark = Highlighted Then Exit Sub
        If Highlighted <> Rectangle.Empty Then
            List.Invalidate(Highlighted)
            List.Update()
        End If
        Highlighted = Mark
        If Mark = Rectangle.Empty Then Exit Sub
        Using g As Graphics = List.CreateGraphics
            g.FillRectangle(SystemBrushes.Highlight, Mark)
        End Using
    End Sub
End Class
