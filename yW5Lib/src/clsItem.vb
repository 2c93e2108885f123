' Defines items and the project collection that holds them. AddItem wires each item's Saved event
' to Item_Saved so it comes back out as the collection's Saved event. UpdateFromXML parses an
' ITEMS block into clsItem objects through AddItem, and WriteXML and SelectedItemsAsXML write that
' block back using each item's DataAsXML. AlphaSort orders items by Title and Resort by SortOrder;
' both move out-of-place items and then renumber SortOrder from 1. clsItem adds a scene count and
' an AddedToProject flag to the base fields.
Imports SJVars
Imports System.Text
Imports BelroZa
Imports BelroZa.XMLClasses

Public Class clsItems
    Inherits clsGenericBase(Of clsItem)

    Private cXml As New clsXml
    Public Event Saved(ByVal ID As Integer)

    Public Function ItemByID(ID As Integer) As clsItem
        ItemByID = ByID(ID)
    End Function

    Public Function ItemByIndex(Index As Integer) As clsItem
        ItemByIndex = ByIndex(Index)
    End Function

    ''' <summary>
    ''' Only an item the collection accepts gets its Saved handler and AddedToProject set; a
    ''' rejected item returns False with nothing attached.
    ''' </summary>
    Public Function AddItem(ByRef Item As clsItem) As Boolean

        If MyBase.Added(Item) Then
            AddHandler Item.Saved, AddressOf Item_Saved
            Item.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clears the collection and loads with the original IDs and no save events, as when opening a
    ''' file.
    ''' </summary>
    Public Function CreateFromXML(XMLData As String) As Boolean
        Clear()
        CreateFromXML = UpdateFromXML(XMLData, False, False)
    End Function

    Public Function UpdateFromXML(XMLData As String, ResetID As Boolean, TriggerSaveEvent As Boolean) As Boolean

        Dim sXMLArray(1) As String
        Dim TempItem As clsItem
        Dim bAdded As Boolean

        UpdateFromXML = True

        Try

            ' Fragments without an opening ITEM tag, matched case-insensitively, are skipped
            ' below.
            cXml.ExtractXMLArray(XMLData, "<ITEMS>", "</ITEMS>", "</ITEM>", sXMLArray)

            For i = 0 To sXMLArray.Length - 1
                If InStr(1, sXMLArray(i), "<ITEM>", CompareMethod.Text) > 0 Then

                    TempItem = New clsItem
                    TempItem.CreateFromXML(sXMLArray(i))
                    ' A SortOrder of 0 defaults to array position plus one; with ResetID the ID is
                    ' cleared and the item is placed after the existing Count, so it gets 6 when 5
                    ' items are present.
                    If TempItem.SortOrder = 0 Then TempItem.SortOrder = i + 1
                    If ResetID Then
                        TempItem.ID = 0
                        TempItem.SortOrder = Count + 1
                    End If

                    ' Stops at the first item the collection rejects and returns False, leaving
                    ' earlier items added. The save event fires only after AddItem, so it is
                    ' passed on through Item_Saved.
                    bAdded = AddItem(TempItem)
                    If Not bAdded Then
                        clsShared.cLog.AddAction("Unable to add item " & TempItem.Title & " to project.")
                        UpdateFromXML = False
                        Exit For
                    End If

                    ' Trigger a save event to create the thing in the database
                    ' We don't want to do this if we are reading from a file on project open for example
                    If TriggerSaveEvent Then TempItem.TriggerSaveEvent()

                End If
            Next i

            sXMLArray = Nothing

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            UpdateFromXML = False
        End Try

    End Function

    ''' <summary>
    ''' Writes matches in collection order regardless of colIDS order; unknown IDs are ignored, and
    ''' an exception returns the empty string.
    ''' </summary>
    Public Function SelectedItemsAsXML(colIDS As clsCollection(Of Integer)) As String
        Dim XMLString As String = ""
        Dim SBP As New StringBuilder

        Try
            SBP.AppendLine(vbTab & "<ITEMS>")

            For Each Item As clsItem In colObjects
                If colIDS.Contains(Item.ID) Then
                    SBP.AppendLine(Item.DataAsXML)
                End If
            Next

            SBP.AppendLine(vbTab & "</ITEMS>")
            XMLString = SBP.ToString()
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Return XMLString
    End Function


    ''' <summary>
    ''' Writes into the caller's builder; on an exception the partial text remains there and False
    ''' is returned.
    ''' </summary>
    Public Function WriteXML(ByRef SBP As StringBuilder) As Boolean
        Try
            WriteXML = True
            SBP.AppendLine(vbTab & "<ITEMS>")

            Dim Item As clsItem
            For Each Item In colObjects
                SBP.AppendLine(Item.DataAsXML)
            Next

            SBP.AppendLine(vbTab & "</ITEMS>")
        Catch ex As Exception
            WriteXML = False
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Passes over positions 1 to Count, removing any item whose Title sorts below its
    ''' predecessor's and re-inserting it at index i, until a pass moves nothing; it then renumbers
    ''' SortOrder from 1 to Count. With fewer than two items no pass changes anything and True is
    ''' returned.
    ''' </summary>
    Public Function AlphaSort() As Boolean
        AlphaSort = False
        Try
            Dim bRetry As Boolean
            Dim i As Integer
            Dim iItem As clsItem
            Dim iNextItem As clsItem

            Do
                ' bRetry is True only after a pass with no move.
                bRetry = True
                For i = 1 To Count - 1
                    iItem = ByIndex(i)
                    iNextItem = ByIndex(i + 1)

                    ' Next item is less than current
                    If iNextItem.Title < iItem.Title Then
                        bRetry = False
                        RemoveByID(iNextItem.ID)
                        ' A failed insert appends the item back through the base Added so it is
                        ' not lost, and sorting stops with False.
                        If Not Inserted(iNextItem, i) Then
                            MyBase.Added(iNextItem)
                            clsShared.cLog.AddAction("Error while sorting Items - could not put " & iNextItem.Title & " back.")
                            Return False
                        End If
                    End If

                Next i

            Loop Until bRetry = True

            Dim ThisNewSortOrder As Integer
            ThisNewSortOrder = 0
            For Each iItem In colObjects
                ThisNewSortOrder += 1
                iItem.SortOrder = ThisNewSortOrder
            Next

            Return True

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function


    ''' <summary>
    ''' Sorts by SortOrder in the same way, then renumbers; orders 4,2,9 settle as 2,4,9 and become
    ''' 1,2,3. There is no Try, so exceptions reach the caller, and a failed re-insert only logs and
    ''' exits before renumbering.
    ''' </summary>
    Public Sub Resort()
        Dim bRetry As Boolean
        Dim i As Integer
        Dim iItem As clsItem
        Dim iNextItem As clsItem

        Do
            bRetry = True
            For i = 1 To Count - 1
                iItem = ByIndex(i)
                iNextItem = ByIndex(i + 1)

                ' Next item has an order less than current
                If iNextItem.SortOrder < iItem.SortOrder Then
                    bRetry = False
                    RemoveByID(iNextItem.ID)
                    If Not Inserted(iNextItem, i) Then
                        MyBase.Added(iNextItem)
                        clsShared.cLog.AddAction("Error while sorting - could not put " & iNextItem.Title & " back.")
                        Exit Sub
                    End If
                End If

            Next i

        Loop Until bRetry = True

        Dim ThisNewSortOrder As Integer
        ThisNewSortOrder = 0
        For Each iItem In colObjects
            ThisNewSortOrder += 1
            iItem.SortOrder = ThisNewSortOrder
        Next
    End Sub

    ''' <summary>
    ''' Passes an attached item's save on as this collection's Saved event with the same ID.
    ''' </summary>
    Private Sub Item_Saved(ByVal ID As Integer)
        RaiseEvent Saved(ID)
    End Sub

End Class

''' <summary>
''' An item stored in the clsBase fields and written out as an ITEM element.
''' </summary>
Public Class clsItem
    Inherits clsBase

#Region "Public Property Definitions"

    ''' <summary>
    ''' Kept only in memory: DataAsXML writes just the base fields, so this count is not included in
    ''' the XML.
    ''' </summary>
    Private mvarSceneCount As Integer
    ''' <summary>
    ''' Set to True by AddItem when the collection accepts the item.
    ''' </summary>
    Public AddedToProject As Boolean

#End Region

#Region "Base Property Definitions"

    Public Property SceneCount() As Integer
        Get
            SceneCount = mvarSceneCount
        End Get
        Set(value As Integer)
            mvarSceneCount = value
        End Set
    End Property

#End Region

#Region "Class functions"

    Public Sub Clear()
        BaseClear()
    End Sub

    ''' <summary>
    ''' The closing tag is appended without a newline, so the AppendLine in WriteXML supplies the
    ''' line end.
    ''' </summary>
    Public Function DataAsXML() As String
        Dim SBP As New StringBuilder

        DataAsXML = ""
        Try
            SBP.AppendLine(vbTab & "<ITEM>")

            ' Write standard classes data
            SBP.Append(BaseDataAsXML)

            SBP.Append(vbTab & "</ITEM>")
            DataAsXML = SBP.ToString()
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    ''' <summary>
    ''' Clears first, then returns the base parser's result, or False on an exception.
    ''' </summary>
    Public Function CreateFromXML(XMLData As String) As Boolean
        CreateFromXML = False
        Try
            Clear()
            CreateFromXML = BaseCreateFromXML(XMLData)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

#End Region
End Class
