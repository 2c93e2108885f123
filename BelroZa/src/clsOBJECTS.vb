Option Explicit On
Option Strict On

Imports BelroZa.XMLClasses
Imports Logging

''' <summary>
''' Descendant of the XML handling routines, devoted to this object.
''' </summary>
Public Class clsOBJECTS
	Inherits clsGenericBase(Of clsOBJECT)
	Private cXml As clsXml = New clsXml
	Public Const ItemName As String = "OBJECTS"
	Private XMLOPENGROUP As String = cXml.CreateOpenTag(ItemName)
	Private XMLCLOSEGROUP As String = cXml.CreateCloseTag(ItemName)

	''' <summary>
	''' Use the singular on a Plural class to get a class object
	''' </summary>
	Public Function ItemByID(ByVal ID As Integer) As clsOBJECT
		Return Me.ByID(ID)
	End Function
	Public Function ItemByIndex(ByVal Index As Integer) As clsOBJECT
		Return Me.ByIndex(Index)
	End Function
	Public ReadOnly Property OpenGroupTag As String
		Get
			Return XMLOPENGROUP
		End Get
	End Property
	Public ReadOnly Property CloseGroupTag As String
		Get
			Return XMLCLOSEGROUP
		End Get
	End Property
	''' <summary>
	''' Add an object to the plural. 
	''' </summary>
	Public Function AddItem(ByRef Item As clsOBJECT) As Boolean
		' AddedToProject is set only when the base collection accepts the item, so a rejected
		' item keeps its old flag.
		If Me.Added(Item) Then
			Item.AddedToProject = True
			Return True
		Else
			Return False
		End If
	End Function
	''' <summary>
	''' Remove an object from the Plural
	''' </summary>
	Public Sub RemoveItemByID(ByVal ID As Integer)
		' Unknown IDs are logged and never passed on to the base removal.
		If Me.IDUsed(ID) Then
			Me.RemoveByID(ID)
		Else
			cLog.AddAction("Tried to remove item with ID " & ID & " but it's not in the project.")
		End If
	End Sub
	Public Sub RemoveItemByIndex(ByVal Index As Integer)
		Me.RemoveByIndex(Index)
	End Sub

	''' <summary>
	'''   Basic function for populating from an XML save file data
	''' </summary>
	Public Function CreateFromXML(ByVal XMLData As String) As Boolean
		CreateFromXML = True
		Try
			' Clearing first makes a load replace the current set rather than merge into it.
			Me.Clear()
			Dim ItemData(0 To 1) As String
			Dim cItem As clsOBJECT = New clsOBJECT
			cXml.ExtractXMLArray(XMLData, Me.OpenGroupTag, Me.CloseGroupTag, cItem.CloseTag, ItemData)
			For index As Integer = 0 To ItemData.Length - 1
				' A chunk is loaded only when the item's open tag occurs past its first
				' character; other chunks are skipped.
				If ItemData(index).IndexOf(cItem.OpenTag, 0, StringComparison.OrdinalIgnoreCase) > 0 Then
					' A fresh object for each chunk, so items already added are not
					' overwritten by the next parse.
					cItem = New clsOBJECT
					cItem.CreateFromXML(ItemData(index))
					' Items saved without a sort order get their chunk position, e.g. the
					' chunk at index 2 gets SortOrder 3.
					If cItem.SortOrder = 0 Then
						cItem.SortOrder = index + 1
					End If
					' Loading stops at the first rejected item; items added before it stay in
					' the collection.
					If Not Me.AddItem(cItem) Then
						CreateFromXML = False
						Exit Function
					End If
				End If
			Next
			ItemData = Nothing
		Catch ex As Exception
			cLog.AddAction(ex, GetCurrentMethod)
			Return False
		End Try
	End Function
	''' <summary>
	''' Return the entire set as XML data
	''' </summary>
	Public Function DataAsXml() As String
		' An empty string is returned if building the XML fails.
		DataAsXml = ""
		Try
			Dim ReturnString As New System.Text.StringBuilder
			ReturnString.AppendLine(vbTab & OpenGroupTag)
			For Each Obj As clsOBJECT In colObjects
				ReturnString.AppendLine(Obj.DataAsXML)
			Next
			ReturnString.AppendLine(vbTab & CloseGroupTag)
			DataAsXml = ReturnString.ToString
		Catch ex As Exception
			cLog.AddAction(ex, GetCurrentMethod)
		End Try
	End Function
	''' <summary>
	''' Resort the collection
	''' </summary>
	Public Sub Resort()
		Dim iPos As Integer
		Dim cNext As clsOBJECT
		Dim cThis As clsOBJECT
		Dim bNoSwaps As Boolean
		' Passes repeat until one full pass makes no move; each move takes the later item out
		' and reinserts it at the earlier position.
		Do
			bNoSwaps = True
			For iPos = 1 To Me.Count - 1
				cThis = Me.ByIndex(iPos)
				cNext = Me.ByIndex(CInt(iPos + 1))
				' Strict less-than keeps items with equal sort orders in their current order.
				If cNext.SortOrder < cThis.SortOrder Then
					bNoSwaps = False
					Me.RemoveByID(cNext.ID)
					' If reinsertion fails, the item is appended and sorting stops, leaving
					' the rest unsorted.
					If Not Me.Inserted(cNext, iPos) Then
						Me.AddItem(cNext)
						Exit Sub
					End If
				End If
			Next
		Loop Until bNoSwaps
	End Sub
End Class
