Imports SJVars.clsShared
Imports BelroZa.XMLClasses
Imports System.Reflection.MethodBase
''' <summary>
''' One project note from the older project format.
''' </summary>
Public Class clsYW4Note
    Implements clsGenericYW4Iface
    Private cHtml = New clsXml
    Private mvarID As Integer
    Private mvarTITLE As String = ""
    Private mvarSortOrder As Integer
    Private mvarTags As String = ""
    Private mvarDesc As String = ""

    Public AddedToProject As Boolean
    Public Property ID() As Integer Implements clsGenericYW4Iface.ID
        Get
            ID = mvarID
        End Get
        Set(ByVal value As Integer)
            mvarID = value
        End Set
    End Property
    Public Property Title() As String Implements clsGenericYW4Iface.Title
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal value As String)
            mvarTITLE = value
        End Set
    End Property
    Public Property SortOrder() As Integer
        Get
            SortOrder = mvarSortOrder
        End Get
        Set(ByVal value As Integer)
            mvarSortOrder = value
        End Set
    End Property
    Public Property Tags() As String
        Get
            Tags = mvarTags
        End Get
        Set(ByVal value As String)
            mvarTags = value
        End Set
    End Property
    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
        End Set
    End Property
    Public Sub ImportYW4(XMLData As String)
        On Error GoTo L0
        mvarID = cHtml.ExtractInt(XMLData, "<ID>", "</ID>")
        mvarSortOrder = cHtml.ExtractInt(XMLData, "<SortOrder>", "</SortOrder>")
        mvarTITLE = cHtml.ExtractString(XMLData, "<Title>", "</Title>")
        mvarDesc = cHtml.ExtractString(XMLData, "<Desc>", "</Desc>")
        mvarTags = cHtml.ExtractString(XMLData, "<Tags>", "</Tags>")
        Exit Sub
L0:
        cLog.AddAction(Err, GetCurrentMethod)
        Resume Next
    End Sub
End Class
