' Wraps a KeyedCollection so that items of any type can be stored with an optional string key and
' reached either by that key or by a 1-based position. Each item is boxed in a clsItem that
' carries its key, and the private clsCol takes its lookup key from that Key field. Members that
' take an index subtract 1 before touching the zero-based list. Lookup and removal failures are
' rethrown as plain exceptions with the original kept as the inner exception.
Namespace XMLClasses
    Public Class clsCollection(Of T)
        'there was a good model online: http://www.vbforums.com/showthread.php?427661-Creating-a-custom-generic-collection

        'collection, key, value
        Private cCol As New clsCol

        Public Class clsItem
            Public Key As String
            Public Item As T
        End Class

        ''' <summary>
        ''' Before:=n places the item at zero-based n-1, which is 1-based position n; After:=n
        ''' places it at zero-based n, which is position n+1. With three items, Before:=2 makes it
        ''' item 2 and After:=2 makes it item 3. A duplicate non-null key makes the KeyedCollection
        ''' throw.
        ''' </summary>
        Public Sub Add(ByVal Item As T, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
            Dim cNew As New clsItem
            cNew.Item = Item
            cNew.Key = Key
            If Before IsNot Nothing Then
                If TypeOf Before Is Integer Then
                    cCol.Insert(CInt(Before) - 1, cNew)
                End If
            ElseIf After IsNot Nothing Then
                If TypeOf After Is Integer Then
                    cCol.Insert(CInt(After), cNew)
                End If
            Else
                cCol.Add(cNew)
            End If
        End Sub

        Public Function Contains(ByVal Key As Integer) As Boolean
            ' Integer keys are matched through their string form, so Contains(5) finds an item
            ' added with key "5".
            Return cCol.Contains(CStr(Key))
        End Function

        Public Function Contains(ByVal Key As String) As Boolean
            Return cCol.Contains(Key)
        End Function

        Public Function Count() As Integer
            Return cCol.Count
        End Function

        Public Sub Clear()
            cCol.Clear()
        End Sub

        Default Public ReadOnly Property ByIndex(ByVal Index As Integer) As T
            Get
                Try
                    ' Positions are 1-based here, so ByIndex(1) reads list slot 0.
                    Return cCol(Index - 1).Item
                Catch ex As Exception
                    Throw New Exception("Index out of bounds", ex)
                End Try
            End Get
        End Property

        Public ReadOnly Property ByID(ByVal Key As Integer) As T
            Get

                Try
                    Return cCol(Key.ToString).Item
                Catch ex As Exception
                    Throw New Exception("Key not present", ex)
                End Try
            End Get
        End Property

        Public ReadOnly Property Item(ByVal Index As Integer) As T
            Get
                Try
                    Return cCol(Index - 1).Item
                Catch ex As Exception
                    Throw New Exception("Index out of bounds", ex)
                End Try
            End Get
        End Property

        Public ReadOnly Property Item(ByVal Key As String) As T
            Get
                Try
                    Return cCol(Key).Item
                Catch ex As Exception
                    Throw New Exception("Key not present", ex)
                End Try
            End Get
        End Property

        Public Sub Remove(ByVal Index As Integer)
            'Index from 1
            Try
                cCol.RemoveAt(Index - 1)
            Catch ex As Exception
                Throw New Exception("Index out of bounds", ex)
            End Try

        End Sub

        Public Sub Remove(ByVal Key As String)
            Try
                cCol.Remove(Key)
            Catch ex As Exception
                Throw New Exception("Key not present", ex)
            End Try
        End Sub

        Private Class clsCol
            Inherits System.Collections.ObjectModel.KeyedCollection(Of String, clsItem)


            ''' <summary>
            ''' An item whose key is Nothing is left out of the key lookup, so it can be reached
            ''' only by position.
            ''' </summary>
            Protected Overrides Function GetKeyForItem(item As clsItem) As String
                Return item.Key
            End Function
        End Class

        ''' <summary>
        ''' Copies the payloads into a new collection, so For Each yields T values rather than
        ''' clsItem wrappers and runs over a snapshot that later Add or Remove calls do not affect.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator
            Dim aArray As New System.Collections.ObjectModel.Collection(Of T)

            For Each fI In cCol
                aArray.Add(fI.Item)
            Next

            Return aArray.GetEnumerator
        End Function

    End Class
End Namespace
