''' <summary>
''' The version-3 collections: chapters, locations, items and characters, one record file each.
''' </summary>
Public Class clsYW3Chapters
    Inherits clsGenericYW3Base(Of clsYW3Chapter)

    ''' <summary>
    ''' The base uses this name as the numbered-set prefix, so ImportYW3 reads Chapters_1,
    ''' Chapters_2 and so on from the settings file.
    ''' </summary>
    Public Sub New()
        MyBase.New("Chapters")
    End Sub

    Public Function ChapterByID(ByVal ID As Integer) As clsYW3Chapter
        ' An unknown ID gives a new, unstored record titled "N/A" instead of Nothing.
        Return Item(ID)
    End Function

    Public Function ChapterByIndex(ByVal Index As Integer) As clsYW3Chapter
        ' Index is 1-based. Out of range, it also gives the unstored "N/A" record.
        Return ByIndex(Index)
    End Function
End Class

Public Class clsYW3Locations
    Inherits clsGenericYW3Base(Of clsYW3Location)

    Public Sub New()
        MyBase.New("Locations")
    End Sub

    Public Function LocationByID(ByVal ID As Integer) As clsYW3Location
        Return Item(ID)
    End Function

    Public Function LocationByIndex(ByVal Index As Integer) As clsYW3Location
        Return ByIndex(Index)
    End Function
End Class

Public Class clsYW3Items
    Inherits clsGenericYW3Base(Of clsYW3Item)

    Public Sub New()
        MyBase.New("Items")
    End Sub

    Public Function ItemByID(ByVal ID As Integer) As clsYW3Item
        Return Item(ID)
    End Function

    Public Function ItemByIndex(ByVal Index As Integer) As clsYW3Item
        Return ByIndex(Index)
    End Function
End Class

Public Class clsYW3Characters
    Inherits clsGenericYW3Base(Of clsYW3Character)

    Public Sub New()
        MyBase.New("Characters")
    End Sub

    ''' <summary>
    ''' The lookups share the base's rules: a missing ID or position gives an "N/A" record, never
    ''' Nothing.
    ''' </summary>
    Public Function CharByID(ByVal ID As Integer) As clsYW3Character
        Return Item(ID)
    End Function

    Public Function CharByIndex(ByVal Index As Integer) As clsYW3Character
        Return ByIndex(Index)
    End Function
End Class
