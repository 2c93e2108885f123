' Holds one chapter's fields and the ordered list of scene IDs it contains. The list is filled
' from a chapter XML fragment by ImportYW4 or edited through the scene-list methods. SceneIDs is a
' 1-based Collection keyed by each ID's string form, so an ID can appear only once, and every
' lookup, insert and count goes through it. Methods with error handlers log to the shared log and
' keep going rather than throwing.
Imports Lorbeto
Public Class clsYW4Chapter
    Implements clsGenericYW4Iface
    Dim cHtml As Object = New BelroZa.XMLClasses.clsXml
    Dim SceneIDs As New Collection
    Dim mvarUnused As Boolean
    Dim mvarID As Integer
    Dim mvarTITLE As String = ""
    Dim mvarDesc As String = ""
    Dim mvarTags As String = ""
    Dim mvarType As Integer
    Dim mvarSortOrder As Integer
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

    Public Property Tags() As String
        Get
            Tags = mvarTags
        End Get
        Set(ByVal value As String)
            mvarTags = value
        End Set
    End Property

    Public ReadOnly Property SceneCount() As Integer
        Get
            SceneCount = SceneIDs.Count
        End Get
    End Property

    Public Property SortOrder() As Integer
        Get
            SortOrder = mvarSortOrder
        End Get
        Set(ByVal value As Integer)
            mvarSortOrder = value
        End Set
    End Property

    Public Property DescText As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
        End Set
    End Property

    Public Function SceneIDByIndex(ByVal Index As Integer) As Integer
        Try
            ' Collection positions run from 1 to SceneCount, so index 0 or anything above the
            ' count throws and becomes -1.
            SceneIDByIndex = SceneIDs(Index)
        Catch ex As Exception
            SceneIDByIndex = -1
        End Try
    End Function

    Public Sub ImportYW4(ByVal XMLData As String)
        ' Any failing step is logged at L0, and Resume Next continues with the following
        ' statement, so one bad tag does not stop the rest of the import.
        On Error GoTo L0
        ' Clear resets only the scenes, title and ID; the remaining fields are overwritten by the
        ' extractions below.
        Clear()
        Dim SceneXML(1) As String
        Dim i As Integer
        Dim s As Integer
        mvarType = cHtml.ExtractInt(XMLData, "<Ver>", "</Ver>")
        mvarID = cHtml.ExtractInt(XMLData, "<ID>", "</ID>")
        mvarUnused = cHtml.ExtractBool(XMLData, "<Unused>", "</Unused>")
        mvarType = cHtml.ExtractInt(XMLData, "<Type>", "</Type>")
        mvarSortOrder = cHtml.ExtractInt(XMLData, "<SortOrder>", "</SortOrder>")
        mvarTITLE = cHtml.ExtractString(XMLData, "<Title>", "</Title>")
        mvarDesc = cHtml.ExtractString(XMLData, "<Desc>", "</Desc>")
        mvarTags = cHtml.ExtractString(XMLData, "<Tags>", "</Tags>")
        cHtml.ExtractXMLArray(XMLData, "<SCENES>", "</SCENES>", "</SCID>", SceneXML)
        For i = 0 To UBound(SceneXML)
            ' Only pieces containing an opening SCID tag, matched case-insensitively, are parsed.
            If InStr(1, SceneXML(i), "<SCID>", vbTextCompare) > 0 Then
                s = cHtml.ExtractInt(SceneXML(i), "<SCID>", "</SCID>")
                ' A repeated scene ID raises a duplicate-key error, which is logged and skipped,
                ' so the first occurrence keeps its position.
                SceneIDs.Add(s, s)
            End If
        Next i
        Exit Sub
L0:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub AddSceneID(ByVal ScID As Integer)
        ' first remove any existing one.
        If SceneIDs.Contains(ScID) Then SceneIDs.Remove(ScID)
        ' Removing first means re-adding an existing ID moves it to the end: with 10, 20, 30,
        ' adding 10 gives 20, 30, 10.
        SceneIDs.Add(ScID, ScID)
    End Sub

    Public Sub ClearScenes()
        SceneIDs.Clear()
    End Sub

    Public Sub InsertSceneID(ByRef ScID As Integer, ByVal BeforeSceneIndex As Integer)
        On Error GoTo L0
        ' The before position is 1-based: with three scenes, BeforeSceneIndex 2 puts the new ID
        ' second, while 0 or anything above 3 appends it. A duplicate ID is logged and not added.
        If SceneCount = 0 Or BeforeSceneIndex = 0 Then
            SceneIDs.Add(ScID, ScID)
        ElseIf BeforeSceneIndex <= SceneCount Then
            SceneIDs.Add(ScID, ScID, BeforeSceneIndex)
        Else
            SceneIDs.Add(ScID, ScID)
        End If
        Exit Sub
L0:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub Clear()
        On Error GoTo L0
        SceneIDs.Clear()
        mvarTITLE = ""
        mvarID = 0
        Exit Sub
L0:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Function SceneIndex(ByVal ScID As Integer) As Integer
        Dim i As Integer
        ' Returns 0 when no scene matches, since the result is then left at its default.
        For i = 1 To SceneCount
            If SceneIDs(i) = ScID Then
                SceneIndex = i
                Exit For
            End If
        Next i
    End Function

    Protected Sub LoadBackwardCompatData(ByVal ProjectPath As String, ByVal cData As clsSettings)
        Dim sPath As String
        ' Reads the description from a side file named by the DescFile setting, located under
        ' ProjectPath\Data. Text already in the description takes precedence over the file, and a
        ' file whose reported size is zero is erased.
        If cData.sGet("DescFile", "") <> "" Then
            sPath = IO.Path.Combine(IO.Path.Combine(ProjectPath, "Data"), cData.sGet("DescFile", ""))
            If mvarDesc = "" Then SJVars.clsShared.cFile.LoadTextFile(sPath, mvarDesc, False)
            If SJVars.clsShared.cFile.FileSize(sPath) = 0 Then SJVars.clsShared.cFile.EraseFile(sPath)
        End If
    End Sub

End Class
