Imports SJVars.clsShared

''' <summary>
''' Base of every version-4 collection: records keyed by the string form of their ID, positions
''' 1-based. An unknown ID gives a new record with ID 0 titled "N/A", which is not stored.
''' </summary>
Public Class clsGenericYW4Base(Of T As {New, clsGenericYW4Iface})
    Implements System.Collections.IEnumerable

    Private colData As New Collection

    Default Public ReadOnly Property Item(ByVal ID As Integer) As T
        Get
            If colData.Contains(CStr(ID)) Then
                Return CType(colData(CStr(ID)), T)
            Else
                Return cBlank
            End If
        End Get
    End Property

    Public ReadOnly Property ByIndex(ByVal Index As Integer) As T
        Get
            If Index > 0 And Index <= colData.Count Then
                Return CType(colData(Index), T)
            Else
                Return cBlank
            End If
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return colData.Count
        End Get
    End Property

    Private ReadOnly Property cBlank As T
        Get
            Dim cTemp As New T
            cTemp.Title = "N/A"
            Return cTemp
        End Get
    End Property

    Public Function IDFromIndex(ByVal Index As Integer) As Integer
        If Index > 0 And Index <= colData.Count Then
            Return CType(colData(Index), T).ID
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the record with this ID, or -1.
    ''' </summary>
    Public Function IndexFromID(ByVal ID As Integer) As Integer
        For i As Integer = 1 To colData.Count
            If CType(colData(i), T).ID = ID Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' A record with an ID of 0 or below gets the biggest ID plus one. A record with the same ID
    ''' is replaced.
    ''' </summary>
    Public Function Added(ByRef cObject As T) As Boolean
        Try
            If cObject.ID <= 0 Then
                Dim iBiggest As Integer = 0
                For Each lpI As T In colData
                    If lpI.ID > iBiggest Then iBiggest = lpI.ID
                Next
                cObject.ID = iBiggest + 1
            End If
            If colData.Contains(CStr(cObject.ID)) Then colData.Remove(CStr(cObject.ID))
            colData.Add(cObject, CStr(cObject.ID))
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    Public Sub RemoveByIndex(ByVal Index As Integer)
        colData.Remove(Index)
    End Sub

    Public Sub Clear()
        colData.Clear()
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return colData.GetEnumerator
    End Function
End Class
