' Gives callers the list-filling routines of a frmFillList without handling the form themselves:
' each public method passes its arguments unchanged to one form instance, which fills the given
' ListView with characters, locations or items, for the whole project or for one scene.
Option Explicit On
Imports yW5Lib

Public Class clsFillList

	''' <summary>
	''' Created once in the constructor and reused by every call on this instance.
	''' </summary>
	Private FillForm As frmFillList

	Public Sub New()
		FillForm = New frmFillList
	End Sub

	Public Sub FillAllCharList(cProject As clsProject, ByRef aList As ListView, MajorOnly As Boolean)
		FillForm.FillAllCharList(cProject, aList, MajorOnly)
	End Sub

	Public Sub FillCharInScene(cProject As clsProject, ByRef aList As ListView, ScID As Integer, MajorOnly As Boolean)
		FillForm.FillCharInScene(cProject, aList, ScID, MajorOnly)
	End Sub

	Public Sub FillLocationsInScene(cProject As clsProject, ByRef aList As ListView, ScID As Integer)
		FillForm.FillLocationsInScene(cProject, aList, ScID)
	End Sub

	Public Sub FillItemsInScene(cProject As clsProject, ByRef aList As ListView, ScID As Integer)
		FillForm.FillItemsInScene(cProject, aList, ScID)
	End Sub

	Public Sub FillAllLocations(cProject As clsProject, ByRef aList As ListView)
		FillForm.FillAllLocations(cProject, aList)
	End Sub

	Public Sub FillAllItems(cProject As clsProject, ByRef aList As ListView)
		FillForm.FillAllItems(cProject, aList)
	End Sub
End Class
