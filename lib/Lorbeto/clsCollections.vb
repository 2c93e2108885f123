''' <summary>
''' Helpers for the plain VB Collection.
''' </summary>
Public Class clsCollections
    Private cLog As clsLog

    Public Sub New(ByVal Log As clsLog)
        cLog = Log
    End Sub

    ''' <summary>
    ''' Sorts the items as text, ignoring case, in place. The collection is rebuilt, so any keys
    ''' it had are gone.
    ''' </summary>
    Public Sub SortSimpleCollection_DeletesKeys(ByVal Items As Collection)
        Try
            Dim Sorted As New List(Of Object)
            For Each Item As Object In Items
                Sorted.Add(Item)
            Next
            Sorted.Sort(Function(a, b) String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase))
            Items.Clear()
            For Each Item As Object In Sorted
                Items.Add(Item)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
