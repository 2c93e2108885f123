''' <summary>
''' Collection helpers.
''' </summary>
Public Class clsCol
    ''' <summary>
    ''' Sorts the collection's items as text, case aside; the items lose their keys.
    ''' </summary>
    Public Sub SortSimpleCollection_DeletesKeys(ByVal Items As Collection)
        Dim Sorted As List(Of Object) = Items.Cast(Of Object).OrderBy(Function(o) CStr(o), StringComparer.OrdinalIgnoreCase).ToList
        Items.Clear()
        For Each Item As Object In Sorted
            Items.Add(Item)
        Next
    End Sub
End Class
