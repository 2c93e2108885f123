' Keeps a set of records keyed by their integer ID, stored in clsCollection under the ID's string
' form so that both ID lookups and 1-based positions work. Added and Inserted give a fresh ID (the
' largest existing ID plus one) to any record whose ID is zero or negative before storing it.
' Lookups that miss return a new placeholder record titled "N/A" instead of throwing. Most
' mutating methods log exceptions through cLog rather than passing them on.
Imports Logging

Namespace XMLClasses
    Public Class clsGenericBase(Of t As {New, clsBaseIface})
        Implements System.Collections.IEnumerable

        Private colData As New clsCollection(Of t)

        Default Public ReadOnly Property ByID(ByVal ID As Integer) As t
            Get
                ' A missing ID gives a fresh placeholder, not Nothing; the placeholder is not
                ' stored, so changes made to it are lost.
                If Contains(ID) = True Then
                    ByID = colData.Item(CStr(ID))
                Else
                    ByID = cBlank
                End If
            End Get
        End Property

        Public ReadOnly Property ByIndex(ByVal Index As Integer) As t
            Get
                ' Only indexes above Count are caught here; an index of zero or less reaches the
                ' collection, which throws "Index out of bounds".
                If Index > Count() Then
                    ByIndex = cBlank
                Else
                    ByIndex = colData.Item(Index)
                End If
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                If colData Is Nothing Then
                    Count = 0
                Else
                    Count = colData.Count
                End If
            End Get
        End Property

        Public Function IDUsed(ByVal ID As Integer) As Boolean
            IDUsed = Contains(ID)
        End Function

        Public Function IDFromIndex(ByVal Index As Integer) As Integer
            ' Returns -1 for any index outside 1..Count.
            If Index > 0 And Index <= colData.Count Then
                IDFromIndex = colData.Item(Index).ID
            Else
                IDFromIndex = -1
            End If
        End Function

        Public Function Contains(ByVal ID As Integer) As Boolean
            Return colData.Contains(CStr(ID))
        End Function

        Public Function IndexFromID(ByVal ID As Integer) As Integer
            Dim i As Integer
            IndexFromID = -1
            Try
                ' Linear scan by position that compares each record's ID; the result stays -1 when
                ' none matches.
                For i = 1 To colData.Count
                    If colData.Item(i).ID = ID Then
                        IndexFromID = i
                        Exit For
                    End If
                Next
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try
        End Function

        Private ReadOnly Property cBlank As t
            Get
                Dim cTemp As t
                cTemp = New t
                cTemp.Title = "N/A"
                Return cTemp
            End Get
        End Property

        Public Sub Clear()
            Dim lpI As t
            Try
                ' Every record is emptied with BaseClear before removal, so any other reference to
                ' these objects sees them blanked too.
                For Each lpI In colData
                    lpI.BaseClear()
                Next
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try
            colData.Clear()
        End Sub

        Public Sub RemoveByID(ByVal ID As Integer)
            Dim i As String
            Try
                i = CStr(ID)
                If colData.Contains(i) Then
                    colData.Remove(i)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try
        End Sub

        Public Sub RemoveByIndex(ByVal Index As Integer)
            If Index > 0 And Index <= colData.Count Then
                colData.Remove(Index)
            End If
        End Sub

        ''' <summary>
        ''' Takes the record ByRef so that a generated ID is visible to the caller. An existing
        ''' record with the same ID is removed first, so the new record replaces it but moves to the
        ''' end of the order. Returns False only if the final add throws.
        ''' </summary>
        Public Function Added(ByRef cObject As t) As Boolean
            Dim i As String
            Dim bResult As Boolean
            Try
                If cObject.ID <= 0 Then
                    cObject.ID = GenerateID()
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try
            i = CStr(cObject.ID)
            Try
                If colData.Contains(i) Then colData.Remove(i)
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try
            Try
                colData.Add(cObject, i)
                bResult = True
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
                bResult = False
            End Try

            Return bResult
        End Function

        ''' <summary>
        ''' Unlike Added, this does not remove an existing record with the same ID, so a duplicate
        ''' key makes the add throw and the result is False. A BeforeIndex of zero or less also
        ''' throws and returns False.
        ''' </summary>
        Public Function Inserted(ByRef cObject As t, ByVal BeforeIndex As Integer) As Boolean
            If cObject.ID <= 0 Then
                cObject.ID = GenerateID()
            End If
            Dim iUpperBound As Integer = colData.Count
            Dim sKey As String = CStr(cObject.ID)
            Try
                ' An index past the end appends; otherwise the record takes position BeforeIndex
                ' and the later records shift down by one.
                If BeforeIndex > iUpperBound Then
                    colData.Add(cObject, sKey)
                ElseIf BeforeIndex <= iUpperBound Then
                    'we're inserting the object before the given index
                    colData.Add(cObject, sKey, BeforeIndex)
                End If
                Return True
            Catch ex As Exception
                Inserted = False
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

        End Function

        Private Function GenerateID() As Integer
            'look for the biggest current ID, add 1 to it
            'this assumes that we never actually run out of ints
            Dim lpI As t
            Dim iV As Integer
            Dim iBiggest As Integer = 0
            For Each lpI In colData
                iV = lpI.ID
                If iV > iBiggest Then
                    iBiggest = iV
                End If
            Next
            ' With IDs 3, 7 and 5 present the result is 8; an empty set, or one holding only
            ' non-positive IDs, gives 1.
            GenerateID = iBiggest + 1
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Dim EnumeratorColl As System.Collections.IEnumerator
            EnumeratorColl = colData.GetEnumerator
            Return EnumeratorColl
        End Function


        ''' <summary>
        ''' Exposes the underlying collection itself, so changes made through it bypass the ID
        ''' handling in Added and Inserted.
        ''' </summary>
        Public ReadOnly Property colObjects() As clsCollection(Of t)
            Get
                Return colData
            End Get
        End Property
    End Class
End Namespace
