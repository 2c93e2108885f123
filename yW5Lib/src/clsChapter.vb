' Represents one chapter as an ordered list of scene IDs plus chapter settings (type,
' section-start flag, book and part IDs), on top of the shared fields handled by the base class.
' Scene IDs live in a keyed collection whose key is the ID's string form, which is how duplicates
' are detected. Position is 1-based and found by a linear scan in SceneIndex, which the insert,
' append and change methods all build on. DataAsXML and CreateFromXML form the round trip: the
' writer omits default values, and the reader calls Clear first so a reused object starts empty.
Option Strict Off
Option Explicit On

Imports yW3Lib
Imports yW2Lib
Imports SJZip
Imports SJVars

Public Class clsChapter
    Inherits BelroZa.XMLClasses.clsBase

    Public Const ObjectName As String = "Chapter"

    ''' <summary>
    ''' Ordered scene IDs; each item is keyed by CStr of its own ID, so Contains and Remove work
    ''' with the string form, while the 1-based position is separate from the key.
    ''' </summary>
    Private SceneIDs As New BelroZa.XMLClasses.clsCollection(Of Integer)

    Private mvarType As yW3Lib.Enums.ChapterTypes
    Private mvarSectionStart As Boolean
    Private mvarBookID As Integer
    Private mvarPartID As Integer

    ''' <summary>
    ''' Set to True by clsChapters.AddChapter and InsertChapter once the chapter is accepted into
    ''' that collection; nothing in this class reads or resets it.
    ''' </summary>
    Public AddedToProject As Boolean
    Public ProgressiveCount As Integer

    Public Property Type() As ChapterTypes
        Get
            Type = mvarType
        End Get
        Set(ByVal Value As ChapterTypes)
            mvarType = Value
        End Set
    End Property

    Public Function ChangeSceneID(OldID As Integer, NewID As Integer) As Boolean
        If SceneIDs.Contains(OldID) Then
            ' NewID is added after OldID's current position before OldID is removed, because
            ' removing first would make SceneIndex(OldID) return -1; this way the new ID takes the
            ' old one's slot, e.g. 4,7,9 with 7 changed to 12 gives 4,12,9.
            SceneIDs.Add(NewID, CStr(NewID), , SceneIndex(OldID))
            SceneIDs.Remove(CStr(OldID))
            ChangeSceneID = True
        Else
            ChangeSceneID = False
            clsShared.cLog.AddAction("Tried to change scene id from " & OldID & " to " & NewID & " in chapter " & ID & " but oldID unknown.", System.Reflection.MethodBase.GetCurrentMethod)
        End If
    End Function

    Public ReadOnly Property SceneCount() As Integer
        Get
            SceneCount = SceneIDs.Count
        End Get
    End Property

    Public Property SectionStart() As Boolean
        Get
            SectionStart = mvarSectionStart
        End Get
        Set(ByVal Value As Boolean)
            mvarSectionStart = Value
        End Set
    End Property

    Public Property BookID() As Integer
        Get
            BookID = mvarBookID
        End Get
        Set(ByVal Value As Integer)
            mvarBookID = Value
        End Set
    End Property

    Public Property PartID() As Integer
        Get
            PartID = mvarPartID
        End Get
        Set(ByVal Value As Integer)
            mvarPartID = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads by 1-based position; an out-of-range index or any other failure yields -1 instead of
    ''' an exception, so callers must treat -1 as no scene.
    ''' </summary>
    Default Public ReadOnly Property SceneIDByIndex(ByVal Index As Integer) As Integer
        Get
            Try
                SceneIDByIndex = SceneIDs(Index)
            Catch ex As Exception
                SceneIDByIndex = -1
            End Try
        End Get
    End Property

    ''Add a SceneID to this chapter
    Public Sub AddSceneID(ByVal ScID As Integer)
        Dim strBuff As String = CStr(ScID)
        ' Duplicates are skipped silently, so calling this twice with the same ID leaves a single
        ' entry at the end of the list.
        If Not SceneIDs.Contains(strBuff) Then
            SceneIDs.Add(ScID, strBuff)
        End If
    End Sub

    ''Get a short title e.g. Chapter 1 or Ch 1: Tagline
    Public Function ShortTitle() As String
        ' Every occurrence of "Chapter" in the title is replaced, not just a leading one, e.g.
        ' "Chapter 3: Chapter End" becomes "Ch 3: Ch End".
        ShortTitle = Title.Replace(ObjectName, "Ch")
    End Function

    Public Sub ClearScenes()
        SceneIDs.Clear()
    End Sub


    ''Add a SceneID to this chapter
    Public Sub InsertSceneBeforeID(ByVal ScID As Integer, ByVal BeforeScID As Integer)
        Dim intIdx As Integer

        ' SceneIndex returns -1 when BeforeScID is not in this chapter; that case appends at the
        ' end.
        intIdx = Me.SceneIndex(BeforeScID)
        If intIdx = -1 Then intIdx = 0

        Call InsertSceneIDBeforeIndex(ScID, intIdx)
    End Sub

    ''Add a SceneID to this chapter
    Public Sub InsertSceneIDBeforeIndex(ByVal ScID As Integer, ByVal BeforeSceneIndex As Integer)
        Dim strBuff As String

        Try
            strBuff = CStr(ScID)
            ' A duplicate is logged and ignored rather than moved, so this cannot be used to
            ' reorder a scene already in the chapter.
            If SceneIDs.Contains(strBuff) Then
                clsShared.cLog.AddAction("Tried to add sceneid " & strBuff & " to chapter " & ID & " but it's already there!", "", "")
                Exit Sub
            Else
                ' Position 0 or an empty list appends; 1 to SceneCount inserts before that
                ' position (e.g. 2 on 4,7,9 gives 4,new,7,9); anything larger also appends.
                If (SceneCount = 0) Or (BeforeSceneIndex = 0) Then
                    SceneIDs.Add(ScID, strBuff)
                Else
                    If BeforeSceneIndex <= SceneCount Then
                        SceneIDs.Add(ScID, strBuff, BeforeSceneIndex)
                    Else
                        SceneIDs.Add(ScID, strBuff)
                    End If
                End If
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub


    ''Add a SceneID to this chapter
    Public Sub AppendSceneAfterID(ByRef ScID As Integer, ByVal AfterID As Integer)
        Dim intIdx As Integer

        intIdx = Me.SceneIndex(AfterID)

        Call AppendSceneIDAfterIndex(ScID, intIdx)
    End Sub

    ''' <summary>
    ''' Counterpart of InsertSceneIDBeforeIndex that places the ID after a 1-based position; 0, an
    ''' empty list or a position past the end appends. It has no duplicate check of its own.
    ''' </summary>
    Public Sub AppendSceneIDAfterIndex(ByRef ScID As Integer, ByVal AfterSceneIndex As Integer)
        Dim strBuff As String

        Try
            strBuff = CStr(ScID)
            If (SceneCount = 0) Or (AfterSceneIndex = 0) Then
                SceneIDs.Add(ScID, strBuff)
            Else
                If AfterSceneIndex <= SceneCount Then
                    ' The position goes in the fourth argument, the same slot ChangeSceneID uses,
                    ' where InsertSceneIDBeforeIndex uses the third; e.g. after position 1 on
                    ' 4,7,9 gives 4,new,7,9.
                    SceneIDs.Add(ScID, strBuff, , AfterSceneIndex)
                Else
                    SceneIDs.Add(ScID, strBuff)
                End If
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Public Sub RemoveSceneByID(ByVal ScID As Integer)
        Dim strBuff As String

        strBuff = CStr(ScID)
        ' Removing an ID that is not in the chapter is a silent no-op.
        If SceneIDs.Contains(strBuff) Then
            SceneIDs.Remove(strBuff)
        End If

    End Sub

    Public Function ContainsSceneID(ByVal ScID As Integer) As Boolean
        Dim strBuff As String

        strBuff = CStr(ScID)
        ContainsSceneID = SceneIDs.Contains(strBuff)

    End Function

    Public Sub Clear()

        MyBase.BaseClear()

        ' BookID and PartID are not reset here; CreateFromXML assigns both from the XML
        ' immediately after calling Clear.
        mvarType = yW3Lib.Enums.ChapterTypes.ChapterNormal
        mvarSectionStart = False

        Call SceneIDs.Clear()

    End Sub

    ''' <summary>
    ''' Linear scan over 1-based positions that returns the first match, or -1 when the ID is
    ''' absent; the insert, append and change methods rely on that -1.
    ''' </summary>
    Public Function SceneIndex(ByVal ScID As Integer) As Integer
        Dim SceneI As Integer

        SceneIndex = -1
        For SceneI = 1 To SceneCount
            If SceneIDs(SceneI) = ScID Then
                SceneIndex = SceneI
                Exit For
            End If
        Next

    End Function

    Public Function DataAsXML() As String
        Dim strBuff As String
        ' Starts as an empty string so that an exception leaves the caller with "" rather than a
        ' partial element.
        DataAsXML = ""
        Try

            Dim i As Integer
            Dim X As Integer
            Dim SB As New System.Text.StringBuilder
            Dim sbIdent As String = vbTab & vbTab

            SB.AppendLine(vbTab & "<CHAPTER>")

            SB.Append(BaseDataAsXML)

            ' Optional elements are written only when they differ from the defaults: SectionStart
            ' only when True, BookID and PartID only above 0, Scenes only when non-empty; Type is
            ' always written.
            If mvarSectionStart Then
                strBuff = sbIdent & cXml.EncloseBool(mvarSectionStart, "<SectionStart>", "</SectionStart>")
                SB.AppendLine(strBuff)
            End If

            strBuff = sbIdent & cXml.EncloseInt(mvarType, "<Type>", "</Type>")
            SB.AppendLine(strBuff)

            If mvarBookID > 0 Then
                strBuff = sbIdent & cXml.EncloseInt(mvarBookID, "<BookID>", "</BookID>")
                SB.AppendLine(strBuff)
            End If

            If mvarPartID > 0 Then
                strBuff = sbIdent & cXml.EncloseInt(mvarPartID, "<PartID>", "</PartID>")
                SB.AppendLine(strBuff)
            End If

            If SceneIDs.Count > 0 Then
                strBuff = sbIdent & "<Scenes>"
                SB.AppendLine(strBuff)
                For i = 1 To SceneIDs.Count
                    X = SceneIDs(i)
                    ' One ScID element per scene, in list order, which is the order CreateFromXML
                    ' rebuilds.
                    strBuff = sbIdent & vbTab & cXml.EncloseInt(X, "<ScID>", "</ScID>")
                    SB.AppendLine(strBuff)
                Next
                strBuff = sbIdent & "</Scenes>"
                SB.AppendLine(strBuff)
            End If

            SB.AppendLine(vbTab & "</CHAPTER>")

            DataAsXML = SB.ToString()

        Catch ex As System.Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function


    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        CreateFromXML = False
        Try
            Dim i As Integer
            Dim X As Integer
            Dim ArrayData(1) As String

            ' Clearing first means fields absent from the XML keep their defaults rather than
            ' values from a previous load.
            Clear()

            If MyBase.BaseCreateFromXML(XMLData) Then

                mvarType = cXml.ExtractInt(XMLData, "<Type>", "</Type>")
                mvarBookID = cXml.ExtractInt(XMLData, "<BookID>", "</BookID>")
                mvarPartID = cXml.ExtractInt(XMLData, "<PartID>", "</PartID>")

                mvarSectionStart = cXml.ExtractBool(XMLData, "<SectionStart>", "</SectionStart>")

                ' ExtractXMLArray splits the Scenes block on the closing ScID tag; the
                ' case-insensitive IndexOf test still matches the mixed-case tags DataAsXML writes
                ' and drops any chunk without an opening tag, such as the text after the last
                ' ScID.
                If cXml.ExtractXMLArray(XMLData, "<SCENES>", "</SCENES>", "</SCID>", ArrayData) Then
                    For i = 0 To (ArrayData.Length - 1)
                        If ArrayData(i).IndexOf("<SCID>", 0, StringComparison.OrdinalIgnoreCase) >= 0 Then
                            X = cXml.ExtractInt(ArrayData(i), "<SCID>", "</SCID>")
                            SceneIDs.Add(X, CStr(X))
                        End If
                    Next
                End If

                CreateFromXML = True
            End If

        Catch ex As System.Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    ''' <summary>
    ''' Same effect as ClearScenes: only the scene list is emptied, other settings stay.
    ''' </summary>
    Public Sub RemoveAllScenes()
        SceneIDs.Clear()
    End Sub

End Class
