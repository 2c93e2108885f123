' Keeps the project's items in the generic base collection and rebuilds that collection from the
' ITEMS section of project XML, creating one clsYW4Item for each chunk that contains an item
' opening tag.
Imports SJVars.clsShared
Imports BelroZa.XMLClasses
Public Class clsYW4Items : Inherits clsGenericYW4Base(Of clsYW4Item)
    Private cHtml = New clsXml

    Public Function ItemByID(ID As Integer) As clsYW4Item
        Return Item(ID)
    End Function
    Public Function ItemByIndex(Index As Integer) As clsYW4Item
        Return ByIndex(Index)
    End Function
    Public Function AddItem(ByRef Item As clsYW4Item) As Boolean
        If Added(Item) Then
            Item.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clears the collection first and returns True by default. It returns False on the first add
    ''' failure or runtime error, and items already added stay in the collection.
    ''' </summary>
    Public Function ImportYW4(XMLData As String) As Boolean
        On Error GoTo L0
        ImportYW4 = True
        Clear()
        Dim ItemXMLArr(1) As String, NewItem As clsYW4Item, loopCnt As Int32
        cHtml.ExtractXMLArray(XMLData, "<ITEMS>", "</ITEMS>", "</ITEM>", ItemXMLArr)
        For loopCnt = 0 To UBound(ItemXMLArr)
            If InStr(1, ItemXMLArr(loopCnt), "<ITEM>", CompareMethod.Text) > 0 Then
                NewItem = New clsYW4Item
                NewItem.ImportYW4(ItemXMLArr(loopCnt))
                ' Item import never sets SortOrder, so each new item takes its chunk position plus
                ' one; if chunk 0 lacked the tag, the first item added gets 2.
                If NewItem.SortOrder = 0 Then NewItem.SortOrder = loopCnt + 1
                If Not AddItem(NewItem) Then
                    cLog.AddAction("Unable to add item " & NewItem.Title & " to project.", "", "")
                    Return False
                End If
            End If
        Next
        ItemXMLArr = Nothing
        Exit Function
L0:
        Return False
    End Function
End Class
