' Holds one location record of a project: ID, title, unused flag, sort order, tags, description
' and image file, exposed as plain properties. ID and Title also implement the shared interface
' that the generic collection base works with. The locations collection calls ImportYW4 once per
' location fragment, and that method parses the record through the XML helper.
' LoadBackwardCompatData can pull a description from a separate text file named in the settings.
Imports SJVars

Public Class clsYW4Location
    Implements clsGenericYW4Iface

    ''' <summary>
    ''' Declared without As, so the helper is typed Object and its Extract calls are bound at run
    ''' time.
    ''' </summary>
    Private cHtml = New BelroZa.XMLClasses.clsXml
    ''' <summary>
    ''' Set to True by clsYW4Locations.AddLocation once the collection accepts the location.
    ''' </summary>
    Public AddedToProject As Boolean

    Private mvarUnused As Boolean
    Private mvarID As Integer
    Private mvarTITLE As String = ""
    Private mvarSortOrder As Integer
    Private mvarTags As String = ""
    Private mvarImageFile As String = ""
    Private mvarDesc As String

    Public Property ID() As Integer Implements clsGenericYW4Iface.ID
        Get
            ID = mvarID
        End Get
        Set(ByVal Value As Integer)
            mvarID = Value
        End Set
    End Property

    Public Property Title() As String Implements clsGenericYW4Iface.Title
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal Value As String)
            mvarTITLE = Value
        End Set
    End Property

    Public Property Unused() As Boolean
        Get
            Unused = mvarUnused
        End Get
        Set(ByVal Value As Boolean)
            mvarUnused = Value
        End Set
    End Property

    Public Property SortOrder() As Integer
        Get
            SortOrder = mvarSortOrder
        End Get
        Set(ByVal Value As Integer)
            mvarSortOrder = Value
        End Set
    End Property

    Public Property Tags() As String
        Get
            Tags = mvarTags
        End Get
        Set(ByVal Value As String)
            mvarTags = Value
        End Set
    End Property

    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal Value As String)
            mvarDesc = Value
        End Set
    End Property

    Public Property ImageFile() As String
        Get
            ImageFile = mvarImageFile
        End Get
        Set(ByVal Value As String)
            mvarImageFile = Value
        End Set
    End Property

    Public Sub ImportYW4(ByVal XMLData As String)

        ' On any extraction error the handler logs it and resumes at the next statement, so a
        ' failing field keeps its cleared value while the remaining fields still load.
        On Error GoTo SubErr

        Clear()

        ' SortOrder and ImageFile are not read here; the collection import assigns SortOrder
        ' afterwards.
        mvarID = cHtml.ExtractInt(XMLData, "<ID>", "</ID>")
        mvarUnused = cHtml.ExtractBool(XMLData, "<Unused>", "</Unused>")
        mvarTITLE = cHtml.ExtractString(XMLData, "<Title>", "</Title>")
        mvarDesc = cHtml.ExtractString(XMLData, "<Desc>", "</Desc>")
        mvarTags = cHtml.ExtractString(XMLData, "<Tags>", "</Tags>")

        Exit Sub

SubErr:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Public Sub Clear()
        mvarTITLE = ""
        mvarDesc = ""
        mvarID = 0
    End Sub

    Protected Sub LoadBackwardCompatData(ByVal ProjectPath As String, ByVal cData As Lorbeto.clsSettings)
        Dim sPath As String
        'location desc
        If Not cData.sGet("DescFile", "") = "" Then
            ' With ProjectPath proj and DescFile d.txt the path is proj\Data\d.txt. A description
            ' already imported from XML is not overwritten, and a zero-length file is erased.
            sPath = IO.Path.Combine(IO.Path.Combine(ProjectPath, "Data"), cData.sGet("DescFile", ""))
            If mvarDesc = "" Then clsShared.cFile.LoadTextFile(sPath, mvarDesc, False)
            If clsShared.cFile.FileSize(sPath) = 0 Then
                clsShared.cFile.EraseFile(sPath)
            End If
            If clsShared.cSubs.InIDE Then
                cData.DeleteSettingByName("DescFile")
            End If
        End If
    End Sub
End Class
