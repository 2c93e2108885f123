' Loads a whole project file into memory and serves it to the rest of the program. The project
' object owns one collection each for chapters, scenes, locations, characters, items and notes,
' plus project-wide fields such as title, author, word targets and deadline dates. ImportYW4 reads
' the file text, cuts out one tagged block per section and hands each block to its collection in a
' fixed order, stopping at the first failure. ProjectIsSane then checks that IDs cross-referenced
' between chapters, scenes, characters, locations and items resolve. Most properties delegate to
' the owned collections by index or by ID.
Imports SJVars

''' <summary>
''' Basic structures and functions for a yw project
''' </summary>
Public Class clsYW4Project
    ''' <summary>
    ''' XML text helper used to cut section blocks and single fields out of the project file text.
    ''' </summary>
    Private cHTML As New BelroZa.XMLClasses.clsXml
    ''' <summary>
    ''' The collections are created with the project object, and Clear empties most of them in place
    ''' rather than replacing them. As a result, the objects returned by the read-only properties
    ''' below stay the same objects across reloads.
    ''' </summary>
    Private cChapters As New clsYW4Chapters
    Private cLocations As New clsYW4Locations
    Private cItems As New clsYW4Items
    Private cChars As New clsYW4Characters
    Private cNotes As New clsYW4Notes
    Private cScenes As New clsYW4Scenes

    Private mvarTITLE As String = ""
    Private mvarBio As String = ""
    Private mvarAuthorname As String = ""
    Private mvarDesc As String = ""
    Private mvarWordTargetStartDate As DateTime
    Private mvarWordTargetEndDate As DateTime
    Private mvarWordTarget As Integer
    Private mvarEndMiddleChID As Integer
    Private mvarEndBeginningChID As Integer
    Private mvarWordCountStart As Integer
    ''' <summary>
    ''' The arrays are declared by upper bound, so the deadline arrays hold indices 0 to 6 and field
    ''' titles 0 to 5. CreateFromXML fills only deadlines 1 to 5 and field titles 1 to 4.
    ''' </summary>
    Private mvarDeadlineDate(6) As DateTime
    Private mvarDeadlineStartDate(6) As DateTime
    Private mvarFieldTitle(5) As String
    Private mvarLocationfile As String
    Private mvarItemfile As String
    Private mvarCharfile As String
    Private mvarScenefile As String
    Private mvarChapterfile As String
    Private mvarLastFullBackup As DateTime
    Private mvarProjectFile As String
    Private mvarProjectPath As String

    ''' <summary>
    ''' Logs the version of the executing library assembly each time a project object is created.
    ''' </summary>
    Public Sub New()
        clsShared.cLog.AddAction("YW4Lib.dll: " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString, "", "")
    End Sub

    Public ReadOnly Property Scenes() As clsYW4Scenes
        Get
            Scenes = cScenes
        End Get
    End Property

    Public ReadOnly Property Chapters() As clsYW4Chapters
        Get
            Chapters = cChapters
        End Get
    End Property

    Public ReadOnly Property Locations() As clsYW4Locations
        Get
            Locations = cLocations
        End Get
    End Property

    Public ReadOnly Property Items() As clsYW4Items
        Get
            Items = cItems
        End Get
    End Property

    Public ReadOnly Property Chars() As clsYW4Characters
        Get
            Chars = cChars
        End Get
    End Property

    Public ReadOnly Property Notes() As clsYW4Notes
        Get
            Notes = cNotes
        End Get
    End Property

    Public Property WordTargetStartDate() As DateTime
        Get
            WordTargetStartDate = mvarWordTargetStartDate
        End Get
        Set(ByVal Value As DateTime)
            mvarWordTargetStartDate = Value
        End Set
    End Property

    Public Property WordTargetEndDate() As DateTime
        Get
            WordTargetEndDate = mvarWordTargetEndDate
        End Get
        Set(ByVal Value As DateTime)
            mvarWordTargetEndDate = Value
        End Set
    End Property

    Public Property WordTarget() As Integer
        Get
            WordTarget = mvarWordTarget
        End Get
        Set(ByVal Value As Integer)
            mvarWordTarget = Value
        End Set
    End Property

    Public Property WordCountStart() As Integer
        Get
            WordCountStart = mvarWordCountStart
        End Get
        Set(ByVal Value As Integer)
            mvarWordCountStart = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the default property, so project(i) reads deadline i. An index outside 0 to 6 makes
    ''' the getter return the default date and the setter do nothing, because the error is skipped.
    ''' </summary>
    Default Public Property DeadlineDate(ByVal Index As Integer) As DateTime
        Get
            On Error Resume Next  'in some cases (<ItAll/>) the dialog tries to extract 4 deadlines in a 3 deadline project
            DeadlineDate = mvarDeadlineDate(Index)
        End Get
        Set(ByVal Value As DateTime)
            On Error Resume Next
            mvarDeadlineDate(Index) = Value
        End Set
    End Property

    Public Property DeadlineStartDate(ByVal Index As Integer) As DateTime
        Get
            On Error Resume Next
            DeadlineStartDate = mvarDeadlineStartDate(Index)
        End Get
        Set(ByVal Value As DateTime)
            On Error Resume Next
            mvarDeadlineStartDate(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same out-of-range handling: an index outside 0 to 5 yields Nothing on read and is ignored on
    ''' write.
    ''' </summary>
    Public Property FieldTitle(ByVal Index As Integer) As String
        Get
            On Error Resume Next
            FieldTitle = mvarFieldTitle(Index)
        End Get
        Set(ByVal Value As String)
            On Error Resume Next
            mvarFieldTitle(Index) = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal Value As String)
            mvarTITLE = Value
        End Set
    End Property

    Public Property AuthorName() As String
        Get
            AuthorName = mvarAuthorname
        End Get
        Set(ByVal Value As String)
            mvarAuthorname = Value
        End Set
    End Property

    Public Property EndBeginningChID() As Integer
        Get
            EndBeginningChID = mvarEndBeginningChID
        End Get
        Set(ByVal Value As Integer)
            mvarEndBeginningChID = Value
        End Set
    End Property

    Public Property EndMiddleChID() As Integer
        Get
            EndMiddleChID = mvarEndMiddleChID
        End Get
        Set(ByVal Value As Integer)
            mvarEndMiddleChID = Value
        End Set
    End Property

    Public ReadOnly Property ChapterCount() As Integer
        Get
            ChapterCount = cChapters.Count
        End Get
    End Property

    Public ReadOnly Property SceneCount() As Integer
        Get
            SceneCount = cScenes.Count
        End Get
    End Property

    Public ReadOnly Property LocationCount() As Integer
        Get
            ' If reading the count fails, the error is skipped and 0 is returned.
            On Error Resume Next
            LocationCount = cLocations.Count
        End Get
    End Property

    Public ReadOnly Property ItemCount() As Integer
        Get
            ItemCount = cItems.Count
        End Get
    End Property

    Public ReadOnly Property ChapterByIndex(ByVal Index As Integer) As clsYW4Chapter
        Get
            ChapterByIndex = cChapters.ChapterByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ChapterByID(ByVal ID As Integer) As clsYW4Chapter
        Get
            ChapterByID = cChapters.ChapterByID(ID)
        End Get
    End Property

    Public ReadOnly Property LocationByIndex(ByVal Index As Integer) As clsYW4Location
        Get
            LocationByIndex = cLocations.LocationByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property LocationByID(ByVal ID As Integer) As clsYW4Location
        Get
            LocationByID = cLocations.LocationByID(ID)
        End Get
    End Property

    Public ReadOnly Property ItemByIndex(ByVal Index As Integer) As clsYW4Item
        Get
            ItemByIndex = cItems.ItemByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ItemByID(ByVal ID As Integer) As clsYW4Item
        Get
            ' A failing lookup is skipped, so the result is Nothing instead of an exception.
            On Error Resume Next
            ItemByID = cItems.ItemByID(ID)
        End Get
    End Property

    Public ReadOnly Property SceneByIndex(ByVal Index As Integer) As clsYW4Scene
        Get
            SceneByIndex = cScenes.SceneByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property SceneByID(ByVal ID As Integer) As clsYW4Scene
        Get
            SceneByID = cScenes.SceneByID(ID)
        End Get
    End Property

    Public ReadOnly Property SceneByChID(ByVal ChID As Integer, ByVal IDX As Integer) As clsYW4Scene
        Get
            ' Resolves in two steps: first the IDX-th scene ID stored in chapter ChID, then the
            ' scene with that ID. For example, ChID 4 and IDX 2 take the second scene ID listed in
            ' chapter 4 and return that scene.
            SceneByChID = SceneByID(ChapterByID(ChID).SceneIDByIndex(IDX))
        End Get
    End Property

    Public ReadOnly Property CharByID(ByVal ID As Integer) As clsYW4Character
        Get
            ' ID 0 means no character. A fresh placeholder titled N/A is returned so the caller
            ' gets a displayable object, and it is not added to the collection.
            If ID = 0 Then
                CharByID = New clsYW4Character
                CharByID.Title = "N/A"
            Else
                CharByID = cChars.CharByID(ID)
            End If
        End Get
    End Property

    Public ReadOnly Property CharCount() As Integer
        Get
            CharCount = cChars.Count
        End Get
    End Property

    Public ReadOnly Property CharByIndex(ByVal Index As Integer) As clsYW4Character
        Get
            CharByIndex = cChars.CharByIndex(Index)
        End Get
    End Property

    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal Value As String)
            mvarDesc = Value
        End Set
    End Property

    Public Property AuthorBio() As String
        Get
            AuthorBio = mvarBio
        End Get
        Set(ByVal Value As String)
            mvarBio = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the project from ProjectFilename. It clears current data, reads the whole file as
    ''' text, then imports project fields, chapters, scenes, locations, characters, items and notes
    ''' in that order. Each stage runs only while the result is still True, so the first failing
    ''' section stops the chain and the later sections stay empty.
    ''' </summary>
    Public Function ImportYW4(ByVal ProjectFilename As String) As Boolean
        On Error GoTo SubErr

        ' Clearing first empties the earlier project's collections before any section is imported.
        Clear()

        clsShared.cSubs.BusyMouse()

        Dim ProjectText As String = ""
        Dim ModuleText As String
        Dim ProjectPath As String
        Dim IsV4 As Boolean
        ' The folder part of the file name; it is given to RTFPathV4 before anything is read and
        ' is also passed to the scene import.
        ProjectPath = clsShared.cFile.PathOnly(ProjectFilename)
        RTFPathV4(ProjectPath)

        clsShared.cLog.AddAction("Loading from " & ProjectPath, "", "")
        clsShared.cFile.LoadTextFile(ProjectFilename, ProjectText, False)
        ImportYW4 = True

        ' The extension test is case-insensitive, so .YWC4 and .ywc4 both set IsV4, which only the
        ' scene import receives.
        If LCase(clsShared.cFile.ExtOnly(ProjectFilename)) = "ywc4" Then IsV4 = True

        ' Each section is cut from the same ProjectText by its enclosing tag pair and parsed
        ' independently of the others.
        ModuleText = cHTML.ExtractWithTags(ProjectText, "<PROJECT>", "</PROJECT>")
        If Not CreateFromXML(ModuleText) Then
            clsShared.cLog.AddAction("Load failed ... unable to extract project data from " & ProjectFilename, "", "")
            ImportYW4 = False
        End If

        If ImportYW4 Then
            ModuleText = cHTML.ExtractWithTags(ProjectText, "<CHAPTERS>", "</CHAPTERS>")
            If Not cChapters.ImportYW4(ModuleText) Then
                clsShared.cLog.AddAction("Load failed ... unable to extract chapter data from " & ProjectFilename, "", "")
                ImportYW4 = False
            End If
        End If

        If ImportYW4 Then
            ModuleText = cHTML.ExtractWithTags(ProjectText, "<SCENES>", "</SCENES>")
            If Not cScenes.ImportYW4(ProjectPath, ModuleText, IsV4) Then
                clsShared.cLog.AddAction("Load failed ... unable to extract scene data / load scenes from " & ProjectFilename, "", "")
                ImportYW4 = False
            End If
        End If

        If ImportYW4 Then
            ModuleText = cHTML.ExtractWithTags(ProjectText, "<LOCATIONS>", "</LOCATIONS>")
            If Not cLocations.ImportYW4(ModuleText) Then
                clsShared.cLog.AddAction("Load failed ... unable to extract location data from " & ProjectFilename, "", "")
                ImportYW4 = False
            End If
        End If

        If ImportYW4 Then
            ModuleText = cHTML.ExtractWithTags(ProjectText, "<CHARACTERS>", "</CHARACTERS>")
            If Not cChars.ImportYW4(ModuleText) Then
                clsShared.cLog.AddAction("Load failed ... unable to extract character data from " & ProjectFilename, "", "")
                ImportYW4 = False
            End If
        End If

        If ImportYW4 Then
            ModuleText = cHTML.ExtractWithTags(ProjectText, "<ITEMS>", "</ITEMS>")
            If Not cItems.ImportYW4(ModuleText) Then
                clsShared.cLog.AddAction("Load failed ... unable to extract items data from " & ProjectFilename, "", "")
                ImportYW4 = False
            End If
        End If

        If ImportYW4 Then
            ModuleText = cHTML.ExtractWithTags(ProjectText, "<PROJECTNOTES>", "</PROJECTNOTES>")
            If Not cNotes.ImportYW4(ModuleText) Then
                clsShared.cLog.AddAction("Load failed ... unable to extract notes data from " & ProjectFilename, "", "")
                ImportYW4 = False
            End If
        End If

        ' On failure the busy cursor is reset before the error dialog appears, and Clear discards
        ' whatever sections loaded before the failing one.
        If Not ImportYW4 Then
            clsShared.cSubs.NormalMouse()
            clsShared.cShowError.ShowErr("There was an error loading this project. Please submit an error report - and if possible, email your YW5 project file to support @ mail.example", System.Reflection.MethodBase.GetCurrentMethod, "")
            Clear()
        Else
            ' On success the loaded data is kept even if ProjectIsSane finds broken references;
            ' the user is only shown the indexing error.
            If Not ProjectIsSane() Then
                clsShared.cShowError.ShowErr("Indexing error in project file", System.Reflection.MethodBase.GetCurrentMethod, "")
            End If
        End If

        clsShared.cSubs.NormalMouse()

        Exit Function
' An unexpected error is logged and execution resumes after the failing statement, so the result
' keeps whatever value it had at that point.
SubErr:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
        ImportYW4 = False
    End Function

    ''' <summary>
    ''' Fills the project-wide fields from the PROJECT block. The result stays True unless a helper
    ''' call raises an error. In that case the handler logs it and returns False without resuming,
    ''' leaving later fields at their previous values.
    ''' </summary>
    Private Function CreateFromXML(ByVal XMLData As String) As Boolean
        On Error GoTo SubErr

        CreateFromXML = True

        Dim sData(1) As String

        mvarTITLE = cHTML.ExtractString(XMLData, "<Title>", "</Title>")
        mvarDesc = cHTML.ExtractString(XMLData, "<Desc>", "</Desc>")
        mvarBio = cHTML.ExtractString(XMLData, "<Bio>", "</Bio>")
        mvarAuthorname = cHTML.ExtractString(XMLData, "<AuthorName>", "</AuthorName>")

        Dim i As Integer
        ' Tag names are built from the index: i = 2 reads between <FieldTitle2> and </FieldTitle2>
        ' into mvarFieldTitle(2); index 0 is not filled.
        For i = 1 To 4
            mvarFieldTitle(i) = cHTML.ExtractString(XMLData, "<FieldTitle" & i & ">", "</FieldTitle" & i & ">")
        Next

        mvarWordTarget = cHTML.ExtractInt(XMLData, "<WordTarget>", "</WordTarget>")
        mvarWordCountStart = cHTML.ExtractInt(XMLData, "<WordCountStart>", "</WordCountStart>")
        mvarEndMiddleChID = cHTML.ExtractInt(XMLData, "<EndMiddleChID>", "</EndMiddleChID>")
        mvarEndBeginningChID = cHTML.ExtractInt(XMLData, "<EndBeginningChID>", "</EndBeginningChID>")

        mvarWordTargetStartDate = cHTML.ExtractDate(XMLData, "<WordTargetStartDate>", "</WordTargetStartDate>")
        mvarWordTargetEndDate = cHTML.ExtractDate(XMLData, "<WordTargetEndDate>", "</WordTargetEndDate>")

        mvarLastFullBackup = cHTML.ExtractDate(XMLData, "<LastFullBackup>", "</LastFullBackup>")

        ' Deadlines are read in pairs; for example, DeadlineDate3 and DeadlineStartDate3 go into
        ' index 3 of their arrays.
        For i = 1 To 5
            mvarDeadlineDate(i) = cHTML.ExtractDate(XMLData, "<DeadlineDate" & i & ">", "</DeadlineDate" & i & ">")
            mvarDeadlineStartDate(i) = cHTML.ExtractDate(XMLData, "<DeadlineStartDate" & i & ">", "</DeadlineStartDate" & i & ">")
        Next

        Exit Function
SubErr:
        CreateFromXML = False
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
    End Function

    ''' <summary>
    ''' Empties chapters, characters, locations, scenes and items in place. A failing collection is
    ''' logged and skipped, so the others are still cleared. Notes and the project-wide fields are
    ''' not reset here; CreateFromXML overwrites the fields on the next import.
    ''' </summary>
    Public Sub Clear()
        On Error GoTo SubErr

        cChapters.Clear()
        cChars.Clear()
        cLocations.Clear()
        cScenes.Clear()
        cItems.Clear()

        Exit Sub
SubErr:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Migrates description and bio text kept in separate files under the project's Data folder,
    ''' named by the DescFile and BioFile settings. Text is loaded only into a field that is still
    ''' empty, and a zero-length file is erased. The setting is removed only when running in the
    ''' IDE.
    ''' </summary>
    Private Sub LoadBackwardCompatData(ByVal cData As Lorbeto.clsSettings)
        Dim sPath As String
        'Project desc
        If Not cData.sGet("DescFile", "") = "" Then
            sPath = IO.Path.Combine(IO.Path.Combine(mvarProjectPath, "Data"), cData.sGet("DescFile", ""))
            If mvarDesc = "" Then clsShared.cFile.LoadTextFile(sPath, mvarDesc, False)
            If clsShared.cFile.FileSize(sPath) = 0 Then
                clsShared.cFile.EraseFile(sPath)
            End If
            If clsShared.cSubs.InIDE Then
                cData.DeleteSettingByName("DescFile")
            End If
        End If

        'project bio
        If Not cData.sGet("BioFile", "") = "" Then
            sPath = IO.Path.Combine(IO.Path.Combine(mvarProjectPath, "Data"), cData.sGet("BioFile", ""))
            If mvarBio = "" Then clsShared.cFile.LoadTextFile(sPath, mvarBio, False)
            If clsShared.cFile.FileSize(sPath) = 0 Then
                clsShared.cFile.EraseFile(sPath)
            End If
            If clsShared.cSubs.InIDE Then
                cData.DeleteSettingByName("BioFile")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts the scenes whose viewpoint is CharID by walking them by 1-based index; with no match
    ''' the result stays 0.
    ''' </summary>
    Public Function VPUsedCount(ByVal CharID As Integer) As Integer
        Dim i As Integer
        For i = 1 To SceneCount
            If SceneByIndex(i).ViewPointID = CharID Then
                VPUsedCount += 1
            End If
        Next
    End Function

    ''' <summary>
    ''' Stops at the first scene that has CharID as its viewpoint; if none matches, the function
    ''' falls through and returns False.
    ''' </summary>
    Public Function IsViewpointSomewhere(ByVal CharID As Integer) As Boolean
        Dim i As Integer
        For i = 1 To SceneCount
            If SceneByIndex(i).ViewPointID = CharID Then
                Return True
            End If
        Next
    End Function

    ''' <summary>
    ''' Checks cross references after a successful load and logs every broken one instead of
    ''' stopping at the first. A lookup whose result has ID 0 is treated as missing. Each check has
    ''' its own Try block, so an exception in one is logged and the remaining checks still run.
    ''' </summary>
    Private Function ProjectIsSane() As Boolean
        ProjectIsSane = True

        Dim s As Integer
        Dim t As Integer
        Dim i As Integer
        Try
            ' Example: if a chapter lists scene IDs 3 and 7 and no scene has ID 7, the check logs
            ' Scene ID 7, sets the result to False, and goes on to the next ID.
            For s = 1 To cChapters.Count
                For t = 1 To ChapterByIndex(s).SceneCount
                    i = ChapterByIndex(s).SceneIDByIndex(t)
                    If SceneByID(i).ID = 0 Then
                        clsShared.cLog.AddAction("Scene ID " & i & " is referenced by '" & ChapterByIndex(s).Title & "', but doesn't exist in the project", "", "")
                        ProjectIsSane = False
                    End If
                Next
            Next
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            For s = 1 To cScenes.Count
                ' Character references are logged, but unlike the scene, location and item checks
                ' they do not set the result to False.
                For t = SceneByIndex(s).CharCount To 1 Step -1
                    i = SceneByIndex(s).CharID(t)
                    If CharByID(i).ID = 0 Then
                        clsShared.cLog.AddAction("Character ID " & i & " is referenced by '" & SceneByIndex(s).Title & "', but doesn't exist in the project", "", "")
                    End If
                Next
            Next
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            For s = 1 To cScenes.Count
                For t = SceneByIndex(s).LocationCount To 1 Step -1
                    i = SceneByIndex(s).LocationID(t)
                    If LocationByID(i).ID = 0 Then
                        clsShared.cLog.AddAction("Location ID " & i & " is referenced by '" & SceneByIndex(s).Title & "', but doesn't exist in the project", "", "")
                        ProjectIsSane = False
                    End If
                Next
            Next
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            For s = 1 To cScenes.Count
                For t = SceneByIndex(s).ItemCount To 1 Step -1
                    i = SceneByIndex(s).ItemID(t)
                    If ItemByID(i).ID = 0 Then
                        clsShared.cLog.AddAction("Item ID " & i & " is referenced by '" & SceneByIndex(s).Title & "', but doesn't exist in the project", "", "")
                        ProjectIsSane = False
                    End If
                Next
            Next
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

End Class
