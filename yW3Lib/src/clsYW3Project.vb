' Models one loaded project: five collections (chapters, scenes, locations, characters, items)
' plus project-wide text, word-target and deadline values, all filled by ImportYW3. ImportYW3
' clears the collections and reads the main settings file. It copies those values into fields and
' pulls in description and bio text from side files. Each collection then imports its own file,
' and the import stops at the first failure. After scenes load, each chapter's scene list is used
' to rewrite the owning chapter ID of the scenes it lists. The lookup and count properties forward
' to the collections, so they reflect whatever the last import or Clear left behind.
Imports System.Reflection
Imports System.IO
Imports Lorbeto

Public Class clsYW3Project
    ''' <summary>
    ''' These fields are never reassigned in this class, so the collection objects returned by the
    ''' properties below stay the same ones that Clear and ImportYW3 refill.
    ''' </summary>
    Private WithEvents cChapters As clsYW3Chapters = New clsYW3Chapters
    Private WithEvents cLocations As clsYW3Locations = New clsYW3Locations
    Private WithEvents cItems As clsYW3Items = New clsYW3Items
    Private WithEvents cChars As clsYW3Characters = New clsYW3Characters
    Private WithEvents cScenes As clsYW3Scenes = New clsYW3Scenes

    Private mvarTITLE As String = ""
    Private mvarBio As String = ""
    Private mvarAuthorname As String = ""
    Private mvarDesc As String = ""
    Private mvarWordTargetStartDate As Date
    Private mvarWordTargetEndDate As Date
    Private mvarWordTarget As Integer
    Private mvarEndMiddleChID As Integer
    Private mvarEndBeginningChID As Integer
    Private mvarWordCountStart As Integer
    ''' <summary>
    ''' Declared with upper bound 6, giving slots 0–6, but CopySettingsToVariables fills only slots
    ''' 1–5; slots 0 and 6 keep the default Date.
    ''' </summary>
    Private mvarDeadlineDate(6) As Date
    Private mvarDeadlineStartDate(6) As Date
    ''' <summary>
    ''' Slots 0–5 exist; only 1–4 are loaded from settings, and the rest stay Nothing.
    ''' </summary>
    Private mvarFieldTitle(5) As String
    ''' <summary>
    ''' Bare file names read from the main settings and passed, with the project path, to each
    ''' collection's ImportYW3.
    ''' </summary>
    Private mvarLocationfile As String = ""
    Private mvarItemfile As String = ""
    Private mvarCharfile As String = ""
    Private mvarScenefile As String = ""
    Private mvarChapterfile As String = ""
    Private mvarLastFullBackup As Date
    Private mvarProjectFile As String = ""
    Private mvarProjectPath As String = ""

    ''' <summary>
    ''' Each construction writes this library's assembly version to the shared log.
    ''' </summary>
    Public Sub New()
        SJVars.clsShared.cLog.AddAction("yW3Lib.dll: " & Assembly.GetExecutingAssembly.GetName.Version.ToString, "", "")
    End Sub

    Public ReadOnly Property Scenes() As clsYW3Scenes
        Get
            Return cScenes
        End Get
    End Property

    Public ReadOnly Property Chapters() As clsYW3Chapters
        Get
            Return cChapters
        End Get
    End Property

    Public ReadOnly Property Locations() As clsYW3Locations
        Get
            Return cLocations
        End Get
    End Property

    Public ReadOnly Property Items() As clsYW3Items
        Get
            Return cItems
        End Get
    End Property

    Public ReadOnly Property Chars() As clsYW3Characters
        Get
            Return cChars
        End Get
    End Property

    Public Property WordTargetStartDate() As Date
        Get
            Return mvarWordTargetStartDate
        End Get
        Set(byval value As Date)
            mvarWordTargetStartDate = Value
        End Set
    End Property

    Public Property WordTargetEndDate() As Date
        Get
            Return mvarWordTargetEndDate
        End Get
        Set(byval value As Date)
            mvarWordTargetEndDate = Value
        End Set
    End Property

    Public Property WordTarget() As Integer
        Get
            Return mvarWordTarget
        End Get
        Set(value As Integer)
            mvarWordTarget = value
        End Set
    End Property

    Public Property WordCountStart() As Integer
        Get
            Return mvarWordCountStart
        End Get
        Set(value As Integer)
            mvarWordCountStart = value
        End Set
    End Property

    ''' <summary>
    ''' This is the Default property, so project(i) reads a deadline date. On Error Resume Next
    ''' means an index outside 0–6 is dropped on set and yields the default Date on get instead of
    ''' throwing.
    ''' </summary>
    Default Public Property DeadlineDate(ByVal Index As Integer) As Date
        Get
            On Error Resume Next
            Return mvarDeadlineDate(Index)
        End Get
        Set(byval value As Date)
            On Error Resume Next
            mvarDeadlineDate(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same 0–6 bounds and silent out-of-range behaviour as DeadlineDate, over its own array.
    ''' </summary>
    Public Property DeadlineStartDate(ByVal Index As Integer) As Date
        Get
            On Error Resume Next
            Return mvarDeadlineStartDate(Index)
        End Get
        Set(byval value As Date)
            On Error Resume Next
            mvarDeadlineStartDate(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Valid indexes are 0–5; out-of-range reads give Nothing and out-of-range writes are dropped.
    ''' </summary>
    Public Property FieldTitle(ByVal Index As Integer) As String
        Get
            On Error Resume Next
            Return mvarFieldTitle(Index)
        End Get
        Set(byval value As String)
            On Error Resume Next
            mvarFieldTitle(Index) = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return mvarTITLE
        End Get
        Set(byval value As String)
            mvarTITLE = Value
        End Set
    End Property

    Public Property AuthorName() As String
        Get
            Return mvarAuthorname
        End Get
        Set(ByVal value As String)
            mvarAuthorname = value
        End Set
    End Property

    Public Property EndBeginningChID() As Integer
        Get
            Return mvarEndBeginningChID
        End Get
        Set(ByVal value As Integer)
            mvarEndBeginningChID = value
        End Set
    End Property

    Public Property EndMiddleChID() As Integer
        Get
            Return mvarEndMiddleChID
        End Get
        Set(ByVal value As Integer)
            mvarEndMiddleChID = value
        End Set
    End Property

    Public ReadOnly Property ChapterCount() As Integer
        Get
            Return cChapters.Count
        End Get
    End Property

    Public ReadOnly Property SceneCount() As Integer
        Get
            Return cScenes.Count
        End Get
    End Property

    Public ReadOnly Property LocationCount() As Integer
        Get
            ' If Count throws, the error is skipped and the getter returns 0.
            On Error Resume Next
            Return cLocations.Count
        End Get
    End Property

    Public ReadOnly Property ItemCount() As Integer
        Get
            Return cItems.Count
        End Get
    End Property

    Public ReadOnly Property ChapterByIndex(ByVal Index As Integer) As clsYW3Chapter
        Get
            Return cChapters.ChapterByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ChapterByID(ByVal ID As Integer) As clsYW3Chapter
        Get
            Return cChapters.ChapterByID(ID)
        End Get
    End Property

    Public ReadOnly Property LocationByIndex(ByVal Index As Integer) As clsYW3Location
        Get
            Return cLocations.LocationByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property LocationByID(ByVal ID As Integer) As clsYW3Location
        Get
            Return cLocations.LocationByID(ID)
        End Get
    End Property

    Public ReadOnly Property ItemByIndex(ByVal Index As Integer) As clsYW3Item
        Get
            Return cItems.ItemByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ItemByID(ByVal ID As Integer) As clsYW3Item
        Get
            On Error Resume Next
            ' If the lookup throws, the error is skipped and Nothing is returned.
            Return cItems.ItemByID(ID)
        End Get
    End Property

    Public ReadOnly Property SceneByIndex(ByVal Index As Integer) As clsYW3Scene
        Get
            Return cScenes.SceneByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property SceneByID(ByVal ID As Integer) As clsYW3Scene
        Get
            Return cScenes.SceneByID(ID)
        End Get
    End Property

    'Really this is an intermediate step for getting the actual scene. If you
    'iterate through chapters and then scenes you need to get the scene from
    'the Index in each chapter
    Public ReadOnly Property SceneByChID(ByVal ChID As Integer, ByVal IDX As Integer) As clsYW3Scene
        Get
            ' Resolves in two steps: the chapter gives the scene ID at position IDX of its list,
            ' and that ID is looked up in the scene collection. For example, a chapter listing IDs
            ' 7 and 12 yields scene 12 for IDX 2, using the 1-based positions that
            ' YW3UpdateBelongsToChapter also uses.
            Return SceneByID(ChapterByID(ChID).SceneIDByIndex(IDX))
        End Get
    End Property

    Public ReadOnly Property CharByID(ByVal ID As Integer) As clsYW3Character
        Get
            ' ID 0 means no character is assigned. A new placeholder titled "N/A" is built on each
            ' call and is not stored, so edits to it are lost.
            If ID = 0 then
                Dim cNotAssigned As New clsYW3Character
                cNotAssigned.Title = "N/A"
                Return cNotAssigned
            Else
                Return cChars.CharByID(ID)
            End If
        End Get
    End Property

    Public ReadOnly Property CharCount() As Integer
        Get
            Return cChars.Count
        End Get
    End Property

    Public ReadOnly Property CharByIndex(ByVal Index As Integer) As clsYW3Character
        Get
            Return cChars.CharByIndex(Index)
        End Get
    End Property

    Public Property DescText() As String
        Get
            Return mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
        End Set
    End Property

    Public Property AuthorBio() As String
        Get
            Return mvarBio
        End Get
        Set(ByVal value As String)
            mvarBio = value
        End Set
    End Property

    Public Function ImportYW3(ByVal ProjectFilename As String, Optional ByVal WithSplash As Boolean = False) As Boolean
        On Error GoTo ErrHandler

        ' Clearing first means nothing from a previously loaded project remains, even if this
        ' import stops part way.
        Clear()
        SJVars.clsShared.cSubs.BusyMouse()

        Dim bResult As Boolean

        Dim cChapter As clsYW3Chapter

        Dim data As clsSettings = New clsSettings(SJVars.clsShared.cLog)
        bResult = True

        mvarProjectFile = ProjectFilename
        ' The folder of the project file becomes the base that LoadBackwardCompatData and every
        ' collection import resolve their files against.
        mvarProjectPath = SJVars.clsShared.cFile.PathOnly(ProjectFilename)

        ' Load main section into file...
        data.LoadSettings(mvarProjectFile)

        ' Copy main sections into variables...
        CopySettingsToVariables(data)

        ' This must run after CopySettingsToVariables, because side-file text is loaded only when
        ' the main settings left the description or bio empty.
        LoadBackwardCompatData(data)

        ' Each later stage runs only while bResult is still True, so the first failing import
        ' skips all the rest.
        If bResult Then bResult = cChapters.ImportYW3(mvarProjectPath, mvarChapterfile)
        If bResult Then
            bResult = cScenes.ImportYW3(mvarProjectPath, mvarScenefile)

            ' Scenes must be loaded by this point, since each chapter's listed scene IDs are
            ' looked up in cScenes to correct their owning chapter.
            For Each cChapter In Chapters
                YW3UpdateBelongsToChapter(cChapter.ID)
            Next cChapter
        End If

        ' Problem here is an opening scene in the middle
        ' or end folder might not be found until all scenes
        ' have been loaded.

        If bResult Then
            bResult = cLocations.ImportYW3(mvarProjectPath, mvarLocationfile)
        End If

        If bResult Then
            bResult = cChars.ImportYW3(mvarProjectPath, mvarCharfile)
        End If

        If bResult Then
            bResult = cItems.ImportYW3(mvarProjectPath, mvarItemfile)
        End If

        ' This line is reached on the normal path and also after an error handled below, so the
        ' busy cursor is restored either way.
        SJVars.clsShared.cSubs.NormalMouse()

        Return bResult

' A runtime error, including one re-raised by a collection import, sets the result to False and is
' logged. Resume Next then continues after the failing statement, so the remaining stages that
' test bResult are skipped and False is returned.
ErrHandler:
        bResult = False
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
        Return bResult
    End Function

    ''' <summary>
    ''' Treats the chapter's scene list as authoritative: each scene listed in chapter ChID gets
    ''' BelongsToChID = ChID. For example, a scene listed under chapter 4 but stored with 2 is
    ''' logged and changed to 4. A scene listed in several chapters ends with whichever chapter is
    ''' processed last.
    ''' </summary>
    Private Sub YW3UpdateBelongsToChapter(ByVal ChID As Integer)
        Dim intSCIndex As Integer

        Dim cChapter As clsYW3Chapter
        Dim cScene As clsYW3Scene
        Dim lngID As Integer
        Dim lngCurrBTChID As Integer

        cChapter = ChapterByID(ChID)

        If cChapter.SceneCount > 0 Then

            ' Scene positions within a chapter run from 1 to SceneCount.
            For intSCIndex = 1 To cChapter.SceneCount
                lngID = cChapter.SceneIDByIndex(intSCIndex)
                cScene = SceneByID(lngID)
                lngCurrBTChID = cScene.BelongsToChID

                If lngCurrBTChID <> ChID Then
                    SJVars.clsShared.cLog.AddAction("Changing scene '" & cScene.Title & "' from " & lngCurrBTChID & " to " & ChID, "", "")
                    cScene.BelongsToChID = ChID
                End If
            Next intSCIndex
        End If
    End Sub

    ''' <summary>
    ''' Clears each collection in turn. If one throws, the error is logged and Resume Next moves on,
    ''' so one failure does not leave the other collections filled.
    ''' </summary>
    Public Sub Clear()
        On Error GoTo ErrHandler

        cChapters.Clear()
        cChars.Clear()
        cLocations.Clear()
        cScenes.Clear()
        cItems.Clear()

        Exit Sub

ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Guards side-file names taken from the settings, so that only files inside the base folder
    ''' are read or erased.
    ''' </summary>
    Private Function IsInFolder(ByVal BaseFolder As String, ByVal FullFile As String) As Boolean
        Try
            ' The normalised base gets exactly one trailing separator, so a base ending in "Data"
            ' does not match a sibling folder such as "Data2".
            Dim strBase As String = Path.GetFullPath(BaseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            ' GetFullPath collapses ".." segments first, so a name like "..\x.txt" resolves
            ' outside the base and fails the check. Malformed paths throw and return False through
            ' the Catch.
            Return Path.GetFullPath(FullFile).StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Handles the older layout, where the description and bio were kept in separate text files
    ''' named by DescFile and BioFile under the Data folder.
    ''' </summary>
    Private Sub LoadBackwardCompatData(ByVal cData As clsSettings)
        Dim strFullFile As String
        Dim strDataPath As String = Path.Combine(mvarProjectPath, "Data")

        'Delete DescFile after load from YW3?
        If cData.sGet("DescFile", "") <> "" Then
            strFullFile = Path.Combine(strDataPath, cData.sGet("DescFile", ""))

            If IsInFolder(strDataPath, strFullFile) Then
                ' Text already decoded from the main settings wins; the side file is read only
                ' when the field is still empty.
                If mvarDesc = "" Then
                    SJVars.clsShared.cFile.LoadTextFile(strFullFile, mvarDesc, False)
                End If

                ' An empty side file is deleted, while a non-empty one is left in place.
                If SJVars.clsShared.cFile.FileSize(strFullFile) = 0 Then
                    SJVars.clsShared.cFile.EraseFile(strFullFile)
                End If
            End If

            ' The DescFile entry is removed only when running under the IDE, and only from this
            ' in-memory settings object; nothing here writes it back.
            If SJVars.clsShared.cSubs.InIDE() Then cData.DeleteSettingByName("DescFile")
        End If

        'Delete BioFile after load from YW3?
        If cData.sGet("BioFile", "") <> "" Then
            strFullFile = Path.Combine(strDataPath, cData.sGet("BioFile", ""))

            If IsInFolder(strDataPath, strFullFile) Then
                If mvarBio = "" Then
                    SJVars.clsShared.cFile.LoadTextFile(strFullFile, mvarBio, False)
                End If

                If SJVars.clsShared.cFile.FileSize(strFullFile) = 0 Then
                    SJVars.clsShared.cFile.EraseFile(strFullFile)
                End If
            End If

            ' If in IDE debug mode, purge legacy settings.
            ' This protects against the user possibly
            ' loading a project file into YW5...
            If SJVars.clsShared.cSubs.InIDE() Then cData.DeleteSettingByName("BioFile")
        End If
    End Sub

    ''' <summary>
    ''' Missing keys fall back to the defaults given. Because of Resume Next, a conversion error is
    ''' logged and the following assignments still run.
    ''' </summary>
    Private Sub CopySettingsToVariables(ByRef pData As clsSettings)
        On Error GoTo ErrHandler

        mvarTITLE = pData.sGet("Title", "Project Title Here")
        ' The bio and description are stored HTML-encoded in the settings and are decoded here.
        mvarBio = SJVars.clsShared.cHtml.HtmlDecode(pData.sGet("AuthorBio", ""))
        mvarAuthorname = pData.sGet("Author", "Author Name Here")
        mvarDesc = SJVars.clsShared.cHtml.HtmlDecode(pData.sGet("Desc", ""))

        ' Missing dates default to the current time, so a project with no saved targets gets today
        ' rather than an empty date.
        mvarWordTargetStartDate = pData.sGet("WordTargetStartDate", Now)
        mvarWordTargetEndDate = pData.sGet("WordTargetEndDate", Now)
        mvarWordTarget = pData.sGet("WordTarget", 0)
        mvarWordCountStart = pData.sGet("WordCountStart", 0)

        EndMiddleChID = pData.sGet("EndMiddleChID", 0)
        EndBeginningChID = pData.sGet("EndBeginningChID", 0)

        ' Reads the keys DeadlineDate1 to DeadlineDate5 and DeadlineStartDate1 to
        ' DeadlineStartDate5 into slots 1–5.
        For intCounter As Integer = 1 To 5
            mvarDeadlineDate(intCounter) = pData.sGet("DeadlineDate" & intCounter, Now)
            mvarDeadlineStartDate(intCounter) = pData.sGet("DeadlineStartDate" & intCounter, Now)
        Next intCounter

        For intCounter As Integer = 1 To 4
            ' A missing key from Field1 to Field4 takes the value FieldDefault returns for the
            ' same index.
            mvarFieldTitle(intCounter) = pData.sGet("Field" & intCounter, FieldDefault(intCounter))
        Next intCounter

        ' An absent key leaves an empty name, which is passed as is to the matching collection
        ' import.
        mvarLocationfile = pData.sGet("LocationFile", "")
        mvarItemfile = pData.sGet("ItemFile", "")
        mvarCharfile = pData.sGet("CharacterFile", "")
        mvarScenefile = pData.sGet("SceneFile", "")
        mvarChapterfile = pData.sGet("ChapterFile", "")

        Exit Sub

ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Scans every scene by position and counts those whose viewpoint is CharID. The function
    ''' variable starts at 0, so a character with no viewpoint scenes, or an empty project, gives 0.
    ''' </summary>
    Public Function VPUsedCount(ByVal CharID As Integer) As Integer
        Dim intScene As Integer

        For intScene = 1 To SceneCount
            If SceneByIndex(intScene).ViewpointID = CharID Then
                VPUsedCount = VPUsedCount + 1
            End If
        Next intScene
    End Function

    ''' <summary>
    ''' Uses the same scan as VPUsedCount but stops at the first match, and returns False when no
    ''' scene matches.
    ''' </summary>
    Public Function IsViewpointSomewhere(ByVal CharID As Integer) As Boolean
        Dim intScene As Integer

        For intScene = 1 To SceneCount
            If SceneByIndex(intScene).ViewpointID = CharID Then
                IsViewpointSomewhere = True
                Exit For
            End If
        Next intScene
    End Function
End Class
