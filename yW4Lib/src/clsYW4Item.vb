' Holds one item's fields, fills them from an item fragment of project XML, and can optionally
' load an older separate description file. ImportYW4 clears first and then reads Unused, ID,
' Title, Desc and Tags by tag. SortOrder and ImageFile are never read from the XML, so SortOrder
' keeps what it held, which is 0 for a new object, and the items collection then gives it a
' position. LoadBackwardCompatData fills Desc only when the import left it empty.
Imports SJVars.clsShared
Imports BelroZa.XMLClasses
Imports System.Reflection.MethodBase
Imports VB = Microsoft.VisualBasic
Public Class clsYW4Item
    Implements clsGenericYW4Iface
    ''' <summary>
    ''' Declared without a type, so it is an Object and the Extract calls on it are bound at run
    ''' time.
    ''' </summary>
    Private cHtml = New clsXml
    Private mvarUnused As Boolean
    Private mvarID As Integer
    Private mvarTITLE As String = ""
    Private mvarSortOrder As Integer
    Private mvarTags As String = ""
    Private mvarDesc As String = ""
    Private mvarImageFile As String = ""

    ''' <summary>
    ''' Set to True by the items collection after the base class accepts the item.
    ''' </summary>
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
    Public Property Unused() As Boolean
        Get
            Unused = mvarUnused
        End Get
        Set(ByVal value As Boolean)
            mvarUnused = value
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
    Public Property ImageFile() As String
        Get
            ImageFile = mvarImageFile
        End Get
        Set(ByVal value As String)
            mvarImageFile = value
        End Set
    End Property
    ''' <summary>
    ''' A failing extraction is logged and Resume Next skips just that assignment. The field then
    ''' keeps its cleared value (Desc, Title, ID) or its earlier value (Unused, Tags).
    ''' </summary>
    Public Sub ImportYW4(XMLData As String)
        On Error GoTo L0
        Clear()
        mvarUnused = cHtml.ExtractBool(XMLData, "<Unused>", "</Unused>")
        mvarID = cHtml.ExtractInt(XMLData, "<ID>", "</ID>")
        mvarTITLE = cHtml.ExtractString(XMLData, "<Title>", "</Title>")
        mvarDesc = cHtml.ExtractString(XMLData, "<Desc>", "</Desc>")
        mvarTags = cHtml.ExtractString(XMLData, "<Tags>", "</Tags>")
        Exit Sub
L0:
        cLog.AddAction(Err, GetCurrentMethod)
        Resume Next
    End Sub
    ''' <summary>
    ''' Resets only Desc, Title and ID; the ID becomes 0 because Nothing converts to the Integer
    ''' default.
    ''' </summary>
    Public Sub Clear()
        mvarDesc = ""
        mvarTITLE = ""
        mvarID = Nothing
    End Sub
    ''' <summary>
    ''' With DescFile "old.txt" and ProjectPath "Proj", reads "Proj\Data\old.txt" into Desc if Desc
    ''' is empty, deletes that file when it is zero bytes long, and removes the DescFile setting
    ''' only when cSubs.InIDE is true.
    ''' </summary>
    Protected Sub LoadBackwardCompatData(ProjectPath As String, cData As Lorbeto.clsSettings)
        Dim TempPath As String
        If cData.sGet("DescFile", "") <> "" Then
            TempPath = IO.Path.Combine(IO.Path.Combine(ProjectPath, "Data"), cData.sGet("DescFile", ""))
            If mvarDesc = "" Then
                cFile.LoadTextFile(TempPath, mvarDesc, False)
            End If
            If cFile.FileSize(TempPath) = 0 Then cFile.EraseFile(TempPath)
            If cSubs.InIDE Then cData.DeleteSettingByName("DescFile")
        End If
    End Sub
End Class
