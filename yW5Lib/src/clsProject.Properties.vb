' Holds a writing project's state and the operations that keep its parts consistent: collections
' of chapters, scenes, characters, locations, items, notes, books and parts, plus project-wide
' settings such as title, author, deadlines, word targets and export options. Chapters hold
' ordered lists of scene IDs, while each scene records its owning chapter in BelongsToChID, and
' the scene-moving methods update both sides together. Word and scene counts walk the chapters and
' add up per-scene figures, filtered by unused flags and chapter type. Most remove methods strip
' an ID from every scene or chapter before deleting it from its own collection, then raise a
' matching event. The constructor logs the library version and starts a five-minute timer.
Option Explicit On
Imports BelroZa.XMLClasses
Imports SJVars

Partial Public Class clsProject

#Region "Private Data"

  'xml object for handling load/save processing
  Private cXml As New clsXml
  Private WithEvents cProjectIO As New clsProjectIO
  Private colSaveTokens As New Collection
  Private strSaveToken As String = "Token"

  'shared
  Public cVars As New clsVars
  Public cExports As New clsExports

#Region "Events"

#End Region

#Region "Subordinate Objects"
  ''' <summary>
  ''' These six collections use WithEvents so this class can handle their events with Handles
  ''' clauses; cBooks and cParts are declared without it, so no such handler can attach to them.
  ''' </summary>
  Private WithEvents cChapters As New clsChapters
  Private WithEvents cLocations As New clsLocations
  Private WithEvents cItems As New clsItems
  Private WithEvents cChars As New clsCharacters
  Private WithEvents cNotes As New clsNotes
  Private WithEvents cScenes As New clsScenes
  Private cBooks As New clsBooks
  Private cParts As New clsParts
#End Region

#End Region

#Region "Properties"

#Region "Private Storage"
  ''' <summary>
  ''' An empty string here means no project file is set: NotBlank and IsEmpty both test this value
  ''' (through FileWithPath for IsEmpty).
  ''' </summary>
  Private mvarXMLFilename As String = ""
  Private mvarTITLE As String = ""
  Private mvarBio As String = ""
  Private mvarAuthorname As String = ""
  Private mvarDesc As String = ""
  Private mvarLatexHeaderFile As String = ""

  ''' <summary>
  ''' VB array bounds are upper indexes, so both deadline arrays hold 7 entries (0 to 6) and
  ''' mvarFieldTitle holds 6 (0 to 5); the indexed properties below swallow out-of-range indexes.
  ''' </summary>
  Private mvarDeadlineDate(6) As Date
  Private mvarDeadlineStartDate(6) As Date
  Private mvarFieldTitle(5) As String
  Private mvarPassword As String = ""
  Private mvarCollabFolder As String = ""

  Private mvarLastFullBackupFilename As String = ""

  Private mvarWordLogs As New clsWordLogs

#End Region

#Region "Exposed Encapsulation"

  ''' <summary>
  ''' Interval 300000 ms is 5 minutes; a System.Windows.Forms.Timer raises Tick through the creating
  ''' thread's message loop, so ticks only arrive while that thread pumps messages.
  ''' </summary>
  Public Sub New()
    clsShared.cLog.AddAction("YW5Lib.dll: " & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString, "", "")
    SaveTimer = New System.Windows.Forms.Timer
    SaveTimer.Interval = 300000
    SaveTimer.Start()
  End Sub

  ReadOnly Property Saving As Boolean
    Get
      Return mvarSaving
    End Get
  End Property

  ReadOnly Property Loading As Boolean
    Get
      Return mvarLoading
    End Get
  End Property

  ReadOnly Property WordLogs As clsWordLogs
    Get
      Return mvarWordLogs
    End Get
  End Property

  ''' <summary>
  ''' Returns chapter IDs in project order, positions 1 to ChapterCount, each keyed by its own ID as
  ''' text.
  ''' </summary>
  Function AllChapterIDs() As clsCollection(Of Integer)
    'a list of all the chapter IDs currently in Chapters
    Dim allChIDs As New clsCollection(Of Integer)
    Dim chID As Integer
    With Me
      For Me_idx = 1 To .ChapterCount
        chID = .Chapters.ChapterByIndex(Me_idx).ID
        allChIDs.Add(chID, CStr(chID))
      Next
    End With
    Return allChIDs
  End Function

  Property LastFullBackup As Date
    Get
      Return mvarLastFullBackup
    End Get
    Set(ByVal value As Date)
      mvarLastFullBackup = value
    End Set
  End Property
  Property LastFullBackupFilename As String
    Get
      Return mvarLastFullBackupFilename
    End Get
    Set(ByVal value As String)
      mvarLastFullBackupFilename = value
    End Set
  End Property

  ''' <summary>
  ''' The inverse of IsEmpty: True once a project file name has been set.
  ''' </summary>
  Function NotBlank() As Boolean
    'for ensuring manipulation only after open
    If mvarXMLFilename = "" Then Return False Else Return True
  End Function

  Property V6File As Boolean
    Get
      Return mvarV6
    End Get
    Set(ByVal value As Boolean)
      mvarV6 = value
    End Set
  End Property

  ReadOnly Property Books As clsBooks
    Get
      Return cBooks
    End Get
  End Property

  ReadOnly Property Parts As clsParts
    Get
      Return cParts
    End Get
  End Property

  ReadOnly Property Scenes As clsScenes
    Get
      Return cScenes
    End Get
  End Property

  ReadOnly Property Chapters As clsChapters
    Get
      Return cChapters
    End Get
  End Property
  ReadOnly Property Locations As clsLocations
    Get
      Return cLocations
    End Get
  End Property
  ReadOnly Property Items As clsItems
    Get
      Return cItems
    End Get
  End Property
  ReadOnly Property Chars As clsCharacters
    Get
      Return cChars
    End Get
  End Property
  ReadOnly Property Notes As clsNotes
    Get
      Return cNotes
    End Get
  End Property
  Property WordTargetStartDate As Date
    Get
      Return mvarWordTargetStartDate
    End Get
    Set(ByVal value As Date)
      mvarWordTargetStartDate = value
    End Set
  End Property
  Property LastViewedScID As Integer
    Get
      Return mvarLastViewedScID
    End Get
    Set(ByVal value As Integer)
      mvarLastViewedScID = value
    End Set
  End Property
  Property UsePassword As Boolean
    Get
      Return mvarUsePassword
    End Get
    Set(value As Boolean)
      mvarUsePassword = value
    End Set
  End Property

  Property Collab As Boolean
    Get
      Return mvarCollab
    End Get
    Set(value As Boolean)
      mvarCollab = value
    End Set
  End Property

  Property CollabFolder As String
    Get
      Return mvarCollabFolder
    End Get
    Set(ByVal value As String)
      mvarCollabFolder = value
    End Set
  End Property
  Property LatexSingleQuotes As Boolean
    Get
      Return mvarLatexSingleQuotes
    End Get
    Set(ByVal value As Boolean)
      mvarLatexSingleQuotes = value
    End Set
  End Property
  Property LatexSuppressChapterTitles As Boolean
    Get
      Return mvarLatexSuppressChapterTitles
    End Get
    Set(ByVal value As Boolean)
      mvarLatexSuppressChapterTitles = value
    End Set
  End Property
  Property LatexSceneDividerStyle As Integer
    Get
      Return mvarLatexSceneDividerStyle
    End Get
    Set(ByVal value As Integer)
      mvarLatexSceneDividerStyle = value
    End Set
  End Property
  Property HtmlSceneDivider As String
    Get
      Return mvarHtmlSceneDivider
    End Get
    Set(ByVal value As String)
      mvarHtmlSceneDivider = value
    End Set
  End Property
  Property HtmlEncoding As String
    Get
      Return mvarHTMLEncoding
    End Get
    Set(ByVal value As String)
      mvarHTMLEncoding = value
    End Set
  End Property
  Property HtmlUnicode As Boolean
    Get
      Return mvarHTMLUnicode
    End Get
    Set(ByVal value As Boolean)
      mvarHTMLUnicode = value
    End Set
  End Property
  Property WordTargetEndDate As Date
    Get
      Return mvarWordTargetEndDate
    End Get
    Set(ByVal value As Date)
      mvarWordTargetEndDate = value
    End Set
  End Property
  Property WordTarget As Integer
    Get
      Return mvarWordTarget
    End Get
    Set(ByVal value As Integer)
      mvarWordTarget = value
    End Set
  End Property

  Property WordCountStart As Integer
    Get
      Return mvarWordCountStart
    End Get
    Set(ByVal value As Integer)
      mvarWordCountStart = value
    End Set
  End Property


  Property MRUSpecificDate As Date
    Get
      Return mvarMRUSpecificDate
    End Get
    Set(ByVal value As Date)
      mvarMRUSpecificDate = value
    End Set
  End Property
  Property MRUSpecificTime As Date
    Get
      Return mvarMRUSpecificTime
    End Get
    Set(ByVal value As Date)
      mvarMRUSpecificTime = value
    End Set
  End Property

  'Default Property: DeadlineDate(0-6) As Date
  Default Property DeadlineDate(ByVal Index As Integer) As Date
    Get
      Try
        Return mvarDeadlineDate(Index)
      Catch ex As Exception

      End Try

    End Get
    Set(ByVal value As Date)

      Try
        mvarDeadlineDate(Index) = value
      Catch ex As Exception

      End Try
    End Set
  End Property

  Property DeadlineStartDate(ByVal Index As Integer) As Date
    Get
      Try
        Return mvarDeadlineStartDate(Index)
      Catch ex As Exception

      End Try

    End Get
    Set(ByVal value As Date)

      Try
        mvarDeadlineStartDate(Index) = value
      Catch ex As Exception

      End Try
    End Set
  End Property

  ''' <summary>
  ''' An empty stored title falls back to the translated default for that index. For an index
  ''' outside 0 to 5 the exception is discarded and the getter returns Nothing; the setter does
  ''' nothing for such an index.
  ''' </summary>
  Property FieldTitle(ByVal Index As Integer) As String
    Get
      Dim temp As String
      Try
        temp = mvarFieldTitle(Index)
        If temp = "" Then
          'NO just return translated default
          Return clsShared.cLang.GetTranslation(FieldDefault(Index))

        Else
          Return temp
        End If
      Catch ex As Exception

      End Try

    End Get
    Set(ByVal value As String)

      Try
        mvarFieldTitle(Index) = value
      Catch ex As Exception

      End Try
    End Set
  End Property

  Property Title() As String
    Get
      Return mvarTITLE
    End Get
    Set(ByVal value As String)
      mvarTITLE = value
    End Set
  End Property

  Property AuthorName() As String
    Get
      Return mvarAuthorname
    End Get
    Set(ByVal value As String)
      mvarAuthorname = value
    End Set
  End Property

  Property Password() As String
    Get
      Return mvarPassword
    End Get
    Set(ByVal value As String)
      mvarPassword = value
    End Set
  End Property

  Property EndFrontmatterChID As Integer
    Get
      Return mvarEndFrontMatterChID
    End Get
    Set(ByVal value As Integer)
      mvarEndFrontMatterChID = value
    End Set
  End Property

  Property EndBeginningChID As Integer
    Get
      Return mvarEndBeginningChID
    End Get
    Set(ByVal value As Integer)
      mvarEndBeginningChID = value
    End Set
  End Property

  Property EndMiddleChID As Integer
    Get
      Return mvarEndMiddleChID
    End Get
    Set(ByVal value As Integer)
      mvarEndMiddleChID = value
    End Set
  End Property

  ''' <summary>
  ''' Counts only what ChapterWordcount counts with WithUnused False: used scenes in used chapters
  ''' of type ChapterNormal.
  ''' </summary>
  Function Wordcount() As Integer
    Dim temp As Integer = 0

    For Each chaps As clsChapter In cChapters
      temp += ChapterWordcount(chaps.ID, False)
    Next

    Return temp
  End Function

  ''' <summary>
  ''' Adds every scene of every chapter, ignoring unused flags and chapter type.
  ''' </summary>
  Function WordcountWithUnused() As Integer
    Dim temp As Integer = 0

    For Each chaps As clsChapter In cChapters
      temp += ChapterWordcount(chaps.ID, True)
    Next

    Return temp
  End Function

  ''' <summary>
  ''' Example with chapters A, B, C: if the scene is second in B, it swaps places with the first
  ''' scene of B. If it is first in B, it moves to the end of A. If it is first in A, it wraps
  ''' around to the end of C. With only one chapter, a scene that is already first stays put.
  ''' </summary>
  Sub MoveSceneUp(ScID As Integer)
    'move scene up one
    'If scene is first in chapter, move to end of previous chapter

    Dim movingup As Boolean = False
    'scene temp
    Dim thissc As clsScene = Scenes.SceneByID(ScID)
    'scene real chapter
    Dim sc_ch As Integer = Scenes.SceneByID(ScID).BelongsToChID
    'chapter object
    Dim thisch As clsChapter = Chapters.ChapterByID(sc_ch)
    'index of scene in chapter
    Dim sc_idx As Integer = thisch.SceneIndex(ScID)
    ' Position of the scene's chapter in the book, 1-based, used to find the previous chapter or
    ' to detect the wrap-around case.
    Dim ch_idx As Integer = ChapterIndex(sc_ch)

    ' The first chapter has no previous chapter, so a first scene here must wrap to the last
    ' chapter.
    If ch_idx = 1 Then movingup = True

    'if scene is not first in chapter
    If sc_idx <> 1 Then
      'move before previous scene in this chapter
      Dim prevID As Integer = thisch.SceneIDByIndex(sc_idx - 1)
      ' The scene is removed first, so InsertSceneBeforeID places it against prevID, which is
      ' unchanged; the net effect swaps the two scenes.
      thisch.RemoveSceneByID(ScID)
      thisch.InsertSceneBeforeID(ScID, prevID)
    Else
      'cannot use easy methods
      If ChapterCount > 1 Then
        If movingup Then
          'moving to last chapter
          Dim temp As Integer = ChapterByIndex(ChapterCount).ID
          'scene object
          thissc.BelongsToChID = temp
          'new will move it to new chapter
          thisch.RemoveSceneByID(ScID)

          'NEW BELONGS TO STUFF
          thissc.BelongsToChID = temp
          ' BelongsToChID is set before the scene ID joins the target chapter's list, so both the
          ' scene and the chapter agree on ownership once the step is done.
          ChapterByID(temp).AddSceneID(ScID)
        Else 'just moving to previous chapter
          thisch.RemoveSceneByID(ScID)
          ' Appending to the previous chapter puts the scene at its end, which is directly above
          ' its old place in reading order.
          ChapterByIndex(ch_idx - 1).AddSceneID(ScID)
          thissc.BelongsToChID = ChapterByIndex(ch_idx - 1).ID
        End If
      End If
    End If


  End Sub

  ''' <summary>
  ''' Mirror of MoveSceneUp. A scene that is not last swaps with the next one. A last scene moves to
  ''' index 1 of the next chapter, and a last scene in the last chapter wraps to the start of the
  ''' first chapter. With one chapter, a scene that is already last stays put.
  ''' </summary>
  Sub MoveSceneDown(ScID As Integer)
    'Move scene down
    'if last scene in chapter, move to beginning of next chapter

    Dim movingdown As Boolean = False
    'scene temp
    Dim thissc As clsScene = Scenes.SceneByID(ScID)
    'scene real chapter
    Dim sc_ch As Integer = Scenes.SceneByID(ScID).BelongsToChID
    'chapter object
    Dim thisch As clsChapter = Chapters.ChapterByID(sc_ch)
    'index of scene in chapter
    Dim sc_idx As Integer = thisch.SceneIndex(ScID)
    Dim ch_idx As Integer = ChapterIndex(sc_ch)

    ' The last chapter has no next chapter, so a last scene here must wrap to the first chapter.
    If ch_idx = ChapterCount Then movingdown = True

    'if scene is not last in chapter
    If sc_idx <> thisch.SceneCount Then
      'move after next scene in this chapter
      Dim nextID As Integer = thisch.SceneIDByIndex(sc_idx + 1)
      thisch.RemoveSceneByID(ScID)
      ' After removal, AppendSceneAfterID places the scene just after nextID, swapping the two
      ' scenes.
      thisch.AppendSceneAfterID(ScID, nextID)
    Else
      'cannot use easy methods
      If ChapterCount > 1 Then
        If movingdown Then
          'moving to first chapter
          Dim temp As Integer = ChapterByIndex(1).ID
          'scene object
          thissc.BelongsToChID = temp
          'new will move it to new chapter
          thisch.RemoveSceneByID(ScID)

          'NEW BELONGS TO STUFF
          thissc.BelongsToChID = temp
          ChapterByID(temp).InsertSceneIDBeforeIndex(ScID, 1)
        Else 'just moving to next chapter
          thisch.RemoveSceneByID(ScID)
          ' Inserting before index 1 makes the scene the first one in the next chapter, directly
          ' below its old place in reading order.
          ChapterByIndex(ch_idx + 1).InsertSceneIDBeforeIndex(ScID, 1)
          thissc.BelongsToChID = ChapterByIndex(ch_idx + 1).ID
        End If

      End If
    End If
  End Sub
  ''' <summary>
  ''' Linear scan over chapter positions; returns the 1-based position of the first chapter with
  ''' this ID, or -1 when no chapter has it.
  ''' </summary>
  Function ChapterIndex(ChID As Integer) As Integer
    Dim ch_idx As Integer = -1
    For Me_idx = 1 To ChapterCount
      If Chapters.ChapterByIndex(Me_idx).ID = ChID Then
        ch_idx = Me_idx
        Exit For
      End If
    Next

    Return ch_idx
  End Function
  ''' <summary>
  ''' Example: ";1;23;18;2;" splits, with empty entries dropped, into 1, 23, 18 and 2. Zero or
  ''' negative IDs are skipped, and unused chapters are dropped unless WithUnused is set. The
  ''' survivors are then re-read in project order, so if the book orders them 2, 1, 18, 23, that is
  ''' the order returned. CInt throws on any piece that is not numeric.
  ''' </summary>
  Function SelectedChapterIDs(ChIDsSemiColonSeparated As String, WithUnused As Boolean) As clsCollection(Of Integer)
    'get a collection of all valid chapter objects from the semicolon separated ids
    'in the order that they appear in the project
    Dim chids As New clsCollection(Of Integer)
    Dim validchids As New clsCollection(Of Integer)

    'expects string like:
    ';1;23;18;2;' return list in same order that they appear in project
    For Each st In ChIDsSemiColonSeparated.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
      Dim pid As Integer = CInt(st)
      ' AndAlso stops at pid > 0, but Or evaluates both sides, so ChapterByID(pid) is looked up
      ' for every positive ID even when WithUnused is True.
      If pid > 0 AndAlso (WithUnused Or ChapterByID(pid).Unused = False) Then
        chids.Add(pid, CStr(pid))
      End If
    Next

    'now have a list of actual ID's
    'reorder chids by order as they appear in project;
    For Each ch As clsChapter In Chapters
      If chids.Contains(ch.ID) Then
        validchids.Add(ch.ID, CStr(ch.ID))
      End If
    Next

    Return validchids
  End Function

  ''' <summary>
  ''' Without WithUnused, this only checks each scene's own Unused flag; unlike ChapterWordcount, it
  ''' ignores the chapter's Unused flag and type.
  ''' </summary>
  ReadOnly Property ChapterSceneCount(ChID As Integer, WithUnused As Boolean) As Integer
    Get
      Dim pch As clsChapter = ChapterByID(ChID)
      'counts scenes not unused
      If WithUnused Then
        Return pch.SceneCount
      Else
        Dim f_count As Integer = 0
        For i = 1 To pch.SceneCount
          ' The chapter's default indexer yields the scene ID at 1-based position i.
          Dim temp As Integer = pch(i)
          If SceneByID(temp).Unused = False Then f_count += 1
        Next
        Return f_count
      End If
    End Get
  End Property

  ''' <summary>
  ''' With WithUnused every scene counts. Otherwise a scene counts only when the chapter is used,
  ''' the chapter is ChapterNormal and the scene is used, so a chapter of any other type contributes
  ''' 0.
  ''' </summary>
  ReadOnly Property ChapterWordcount(ChID As Integer, WithUnused As Boolean) As Integer
    Get
      Dim pch As clsChapter = ChapterByID(ChID)
      'counts scenes not unused
      Dim f_count As Integer = 0
      For i = 1 To pch.SceneCount
        Dim ps As clsScene = SceneByChID(ChID, i)

        If WithUnused Then
          f_count += ps.Wordcount
        ElseIf pch.Unused = False AndAlso pch.Type = ChapterTypes.ChapterNormal AndAlso ps.Unused = False Then
          f_count += ps.Wordcount
        End If
      Next
      Return f_count
    End Get
  End Property
  ''' <summary>
  ''' Same rules as the ID overload, but it uses the given chapter object directly instead of
  ''' looking the chapter up by ID.
  ''' </summary>
  ReadOnly Property ChapterWordcount(Chapter As clsChapter, WithUnused As Boolean) As Integer
    Get
      'counts scenes not unused
      Dim f_count As Integer = 0
      For i = 1 To Chapter.SceneCount
        Dim ss As clsScene = SceneByID(Chapter(i))
        If WithUnused Then
          f_count += ss.Wordcount
        ElseIf Chapter.Unused = False AndAlso Chapter.Type = ChapterTypes.ChapterNormal AndAlso ss.Unused = False Then
          f_count += ss.Wordcount
        End If
      Next
      Return f_count
    End Get
  End Property
  ''' <summary>
  ''' Returns a Long and includes every scene in the chapter regardless of unused flags.
  ''' </summary>
  ReadOnly Property ChapterLetterCount(ChID As Integer) As Long
    Get
      Dim pch As clsChapter = ChapterByID(ChID)
      Dim f_count As Long = 0
      For i = 1 To pch.SceneCount
        Dim ss As clsScene = SceneByChID(ChID, i)
        f_count += ss.Lettercount
      Next
      Return f_count
    End Get
  End Property

  'Document structure counting properties
  ReadOnly Property ChapterCount() As Integer
    Get
      Return cChapters.Count
    End Get
  End Property
  ReadOnly Property SceneCount() As Integer
    Get
      Return cScenes.Count
    End Get
  End Property
  ''' <summary>
  ''' Skips scenes that are unused, that sit in an unused chapter, or that sit in a ChapterNotes
  ''' chapter. This test only excludes ChapterNotes, whereas Wordcount requires ChapterNormal, so
  ''' chapters of other types are counted here.
  ''' </summary>
  ReadOnly Property UsedSceneCount() As Integer
    Get
      Dim temp As Integer = 0
      For Each s As clsScene In Scenes
        If s.Unused = True OrElse ChapterByID(s.BelongsToChID).Unused = True OrElse ChapterByID(s.BelongsToChID).Type = ChapterTypes.ChapterNotes Then
          'skip
        Else
          temp += 1
        End If
      Next
      Return temp
    End Get
  End Property
  ReadOnly Property LocationCount() As Integer
    Get
      Return cLocations.Count
    End Get
  End Property
  ReadOnly Property ItemCount() As Integer
    Get
      Return cItems.Count
    End Get
  End Property
  ReadOnly Property NoteCount() As Integer
    Get
      Return cNotes.Count
    End Get
  End Property
  'Document structure object properties
  Private ReadOnly Property ChapterByIndex(ByVal Index As Integer) As clsChapter
    'Indexed by collection position 1 to n
    Get
      ' Index is a position from 1 to ChapterCount and changes when chapters are reordered.
      Return cChapters.ChapterByIndex(Index)
    End Get
  End Property
  ReadOnly Property ChapterByID(ByVal ID As Integer) As clsChapter
    'indexed by unique Chapter ID, which never changes regardless of order of chapter in book
    Get
      Return cChapters.ChapterByID(ID)
    End Get
  End Property
  ReadOnly Property LocationByIndex(ByVal Index As Integer) As clsLocation
    Get
      Return cLocations.LocationByIndex(Index)
    End Get
  End Property
  ReadOnly Property LocationByID(ByVal ID As Integer) As clsLocation
    Get
      Return cLocations.LocationByID(ID)
    End Get
  End Property
  Private ReadOnly Property ItemByIndex(ByVal Index As Integer) As clsItem
    Get
      Return cItems.ItemByIndex(Index)
    End Get
  End Property
  ReadOnly Property ItemByID(ByVal ID As Integer) As clsItem
    Get
      Return cItems.ItemByID(ID)
    End Get
  End Property
  Private ReadOnly Property SceneByIndex(ByVal Index As Integer) As clsScene
    Get
      Return cScenes.SceneByIndex(Index)
    End Get
  End Property

  ReadOnly Property SceneByID(ByVal ID As Integer) As clsScene
    Get
      Return cScenes.SceneByID(ID)
    End Get
  End Property

  ''' <summary>
  ''' Looks up the scene ID at position IDX in chapter ChID, then resolves that ID through the scene
  ''' collection.
  ''' </summary>
  ReadOnly Property SceneByChID(ChID As Integer, IDX As Integer) As clsScene
    Get
      Return SceneByID(ChapterByID(ChID)(IDX))
    End Get
  End Property

  ReadOnly Property NoteByID(ByVal ID As Integer) As clsNote
    'indexed by unique Note name, which never changes regardless of order of notes in project
    Get
      Return cNotes.NoteByID(ID)
    End Get
  End Property
  ''' <summary>
  ''' ID 0 yields a new character titled "N/A" instead of a lookup; the object is not added to
  ''' cChars, so changes made to it are not kept.
  ''' </summary>
  ReadOnly Property CharByID(ByVal ID As Integer) As clsCharacter
    Get
      If ID = 0 Then
        'return default value
        Dim temp As New clsCharacter
        temp.Title = "N/A"
        Return temp
      Else
        Return cChars.CharByID(ID)
      End If

    End Get
  End Property
  ReadOnly Property CharCount As Integer
    Get
      Return cChars.Count
    End Get
  End Property
  Private ReadOnly Property CharByIndex(ByVal Index As Integer) As clsCharacter
    Get
      Return cChars.CharByIndex(Index)
    End Get
  End Property
  Private ReadOnly Property BookByIndex(ByVal Index As Integer) As clsBook
    Get
      Return cBooks.BookByIndex(Index)
    End Get
  End Property
  ReadOnly Property BookByID(ByVal ID As Integer) As clsBook
    Get
      Return cBooks.BookByID(ID)
    End Get
  End Property
  Private ReadOnly Property PartByIndex(ByVal Index As Integer) As clsPart
    Get
      Return cParts.PartByIndex(Index)
    End Get
  End Property
  ReadOnly Property PartByID(ByVal ID As Integer) As clsPart
    Get
      Return cParts.PartByID(ID)
    End Get
  End Property
  'project properties
  ReadOnly Property IsEmpty() As Boolean
    Get
      ' True while no project file name is set, the same test NotBlank negates.
      If FileWithPath = "" Then Return True Else Return False
    End Get
  End Property
  Property FileWithPath() As String
    Get
      Return mvarXMLFilename
    End Get
    Set(ByVal value As String)
      mvarXMLFilename = value
    End Set
  End Property
  Property DescText() As String
    Get
      Return mvarDesc
    End Get
    Set(ByVal value As String)
      mvarDesc = value
    End Set
  End Property
  Property LatexHeaderFile() As String
    Get
      Return mvarLatexHeaderFile
    End Get
    Set(ByVal value As String)
      mvarLatexHeaderFile = value
    End Set
  End Property
  Property AuthorBio() As String
    Get
      Return mvarBio
    End Get
    Set(ByVal value As String)
      mvarBio = value
    End Set
  End Property

#End Region

#End Region 'Properties

#Region "Public Methods"

  ''' <summary>
  ''' Only the chapter entry goes; its scenes stay in cScenes with BelongsToChID still holding this
  ''' chapter's ID.
  ''' </summary>
  Sub RemoveChapterOnlyByID(ByVal ID As Integer)
    'Remove a chapter reference but not the scene details
    cChapters.RemoveChapterByID(ID)
    'fire event
    RaiseEvent RemovedChapter(ID)
  End Sub

  ''' <summary>
  ''' Scenes are removed from the last position back to 1 because each RemoveSceneByID shrinks this
  ''' chapter's list; counting down keeps the remaining positions valid. Example: with 3 scenes,
  ''' positions 3, 2 and 1 are removed in that order. Each scene removal raises RemovedScene before
  ''' the final RemovedChapter.
  ''' </summary>
  Sub RemoveChapterANDScenesByID(ByVal ChapterID As Integer)
    Dim i As Integer
    'Also delete the scenes
    With cChapters
      For i = .ChapterByID(ChapterID).SceneCount To 1 Step -1
        RemoveSceneByID(.ChapterByID(ChapterID)(i))
      Next
      'remove chapter
      .RemoveChapterByID(ChapterID)
    End With

    RaiseEvent RemovedChapter(ChapterID)
  End Sub

  ''' <summary>
  ''' Scene references are cleared before the character is deleted. If an exception occurs, it is
  ''' logged with this method, RemovedChar is not raised, and scenes already processed stay changed.
  ''' </summary>
  Sub RemoveCharByID(ByVal ID As Integer)
    Try
      'remove from all scenes
      For Me_idx = 1 To SceneCount
        SceneByIndex(Me_idx).RemoveCharByID(ID)
      Next

      'now remove from main detail
      cChars.RemoveCharByID(ID)
      'fire event
      RaiseEvent RemovedChar(ID)

    Catch ex As Exception
      clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try

  End Sub

  ''' <summary>
  ''' Every chapter is asked to drop the ID, not only the one in BelongsToChID, so a reference in
  ''' any chapter is cleared.
  ''' </summary>
  Sub RemoveSceneByID(ByVal ID As Integer)
    Try
      'remove from Chapters
      For Each c As clsChapter In Chapters
        c.RemoveSceneByID(ID)
      Next
      'remove from scenes
      cScenes.RemoveSceneByID(ID)
      'fire event
      RaiseEvent RemovedScene(ID)

    Catch ex As Exception
      clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try


  End Sub

  ''' <summary>
  ''' Same order as RemoveCharByID: clear the location from each scene, then delete it and raise
  ''' RemovedLocation; exceptions are logged and stop the remaining steps.
  ''' </summary>
  Sub RemoveLocationByID(ByVal ID As Integer)
    Try
      'remove from scenes
      For Me_idx = 1 To SceneCount
        SceneByIndex(Me_idx).RemoveLocationByID(ID)
      Next

      'remove from main detail
      cLocations.RemoveLocationByID(ID)
      'fire event
      RaiseEvent RemovedLocation(ID)

    Catch ex As Exception
      clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try


  End Sub

  ''' <summary>
  ''' Clears the item from each scene, then deletes it and raises RemovedItem; an exception is
  ''' logged and skips the later steps.
  ''' </summary>
  Sub RemoveItemByID(ByVal ID As Integer)
    Try
      For Me_idx = 1 To SceneCount
        SceneByIndex(Me_idx).RemoveItemByID(ID)
      Next
      'remove from main detail
      cItems.RemoveByID(ID)
      'fire event
      RaiseEvent RemovedItem(ID)

    Catch ex As Exception
      clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try


  End Sub

  ''' <summary>
  ''' Unlike the other remove methods, this touches no scenes and raises no event.
  ''' </summary>
  Sub RemoveNoteByID(ByVal ID As Integer)
    cNotes.RemoveNoteByID(ID)
  End Sub


  ''' <summary>
  ''' Folder part of the project file's full path.
  ''' </summary>
  Function ProjectPath() As String
    Return clsShared.cFile.PathOnly(mvarXMLFilename)
  End Function

  Function ExportFolder() As String
    ' The export folder is an "Export" subfolder next to the project file.
    Return IO.Path.Combine(clsShared.cFile.PathOnly(mvarXMLFilename), "Export")
  End Function

#End Region

End Class
