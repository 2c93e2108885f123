Option Explicit On
Option Strict On

Imports BelroZa.XMLClasses
Imports Logging

Public Class clsOBJECT
	Inherits BelroZa.XMLClasses.clsBase

	Public AddedToProject As Boolean

	Public Const ItemName As String = "OBJECT"
	''' <summary>
	''' Tags are built once per instance from ItemName.
	''' </summary>
	Private XMLOPENTAG As String = cXml.CreateOpenTag(ItemName)
	Private XMLCLOSETAG As String = cXml.CreateCloseTag(ItemName)

	Public Sub Clear()
		Me.BaseClear()
	End Sub
	Public ReadOnly Property OpenTag As String
		Get
			Return XMLOPENTAG
		End Get
	End Property
	Public ReadOnly Property CloseTag As String
		Get
			Return XMLCLOSETAG
		End Get
	End Property
	''' <summary>
	''' Returns the data as XML data
	''' </summary>
	Public Function DataAsXML() As String
		DataAsXML = ""
		Try
			Dim Tab1 As String = vbTab & vbTab
			Dim XMLData As New System.Text.StringBuilder
			XMLData.AppendLine(vbTab & OpenTag)
			XMLData.Append(BaseDataAsXML)
			XMLData.AppendLine(vbTab & CloseTag)
			DataAsXML = XMLData.ToString
		Catch ex As Exception
			cLog.AddAction(ex, GetCurrentMethod)
		End Try
	End Function
	''' <summary>
	'''   Basic function for populating from an XML save file data
	''' </summary>
	Public Function CreateFromXML(ByVal XMLData As String) As Boolean
		' If the base parse throws, False is returned and the exception is logged.
		CreateFromXML = False
		Try
			' Clearing first stops fields from an earlier load surviving a partial parse.
			Me.Clear()
			Return Me.BaseCreateFromXML(XMLData)
		Catch ex As Exception
			cLog.AddAction(ex, GetCurrentMethod)
		End Try
	End Function
End Class
