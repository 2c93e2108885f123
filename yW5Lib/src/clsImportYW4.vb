' Loads a version-4 project through yW4Lib and copies it, object by object, into an existing
' clsProject, replacing what it held. ImportYW4 reads the file and calls TransferProject to empty
' cProject and copy the project data. It then builds a new chapter, scene, character, location,
' item and note for each source entry and adds it. TransferProject and TransferScene are Friend so
' clsImportYW3 can reuse them for version-3 projects. Most Transfer routines log errors and
' resume; TransferChapter and TransferNote have no handler and pass errors up to the Try in
' ImportYW4.
Option Explicit On

Imports SJVars.clsShared

#Region "clsImportYW4"
Public Class clsImportYW4
    Dim cProjectIO As clsProjectIO

    Sub New()
        cProjectIO = New clsProjectIO
    End Sub

    ''' <summary>
    ''' Replaces cProject's content with the version-4 project (.yw4, or .ywc4 with embedded RTF).
    ''' Its scenes get new RTF5 files when it is saved.
    ''' </summary>
    Public Function ImportYW4(ByRef cProject As clsProject, ByVal Filename As String) As Boolean
        Dim YW4Project As New yW4Lib.clsYW4Project
        Dim idx As Integer
        Try
            ' A failed read returns False with cProject unchanged. Once TransferProject has run,
            ' cProject is emptied, so an exception further down leaves it part-filled and the
            ' Catch returns False.
            If Not YW4Project.ImportYW4(Filename) Then Return False
            TransferProject(YW4Project, Filename, cProject)
            ' Chapters are added before scenes; each scene is then added under the chapter ID that
            ' TransferScene copied into it.
            For idx = 1 To YW4Project.ChapterCount
                Dim cChapter As New clsChapter
                TransferChapter(YW4Project.ChapterByIndex(idx), cChapter)
                cProject.AddChapter(cChapter)
            Next
            For idx = 1 To YW4Project.SceneCount
                Dim cScene As New clsScene
                TransferScene(YW4Project.SceneByIndex(idx), cScene)
                cProject.AddSceneToProjectAndChapter(cScene, cScene.BelongsToChID)
            Next
            For idx = 1 To YW4Project.CharCount
                Dim cCh As New clsCharacter
                TransferChar(YW4Project.CharByIndex(idx), cCh)
                cProject.AddChar(cCh)
            Next
            For idx = 1 To YW4Project.LocationCount
                Dim cLocation As New clsLocation
                TransferLocation(YW4Project.LocationByIndex(idx), cLocation)
                cProject.AddLocation(cLocation)
            Next
            For idx = 1 To YW4Project.ItemCount
                Dim cItem As New clsItem
                TransferItem(YW4Project.ItemByIndex(idx), cItem)
                cProject.AddItem(cItem)
            Next
            ' Notes are walked through the Notes collection's own Count and NoteByIndex, also
            ' starting at 1.
            For idx = 1 To YW4Project.Notes.Count
                Dim cNote As New clsNote
                TransferNote(YW4Project.Notes.NoteByIndex(idx), cNote)
                cProject.AddNote(cNote)
            Next
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Empties cProject for an older project (a version-3 or version-4 one, alike in these
    ''' members) and takes its project data. The project is named after the old file, with the
    ''' .yw5 extension.
    ''' </summary>
    Friend Sub TransferProject(ByVal OldProject As Object, ByVal Filename As String, ByVal cProject As clsProject)
        ' Clearing comes first so nothing of the previous project remains. V6File False marks the
        ' result as a version-5 project, which BackupProject and CopyCurrentProjectFile in
        ' clsProjectIO use to pick the scene-file handling and the .V5.bak name.
        cProject.Clear(True)
        cProject.V6File = False
        ' The source's extension is swapped for .yw5, so the imported project gets its own file
        ' name rather than the source's.
        cProject.FileWithPath = cFile.FileWithoutExt(Filename) & ".yw5"
        ' OldProject is typed Object, so each member below is looked up by name at run time. A
        ' source lacking one of them throws, and with no handler here the exception reaches the
        ' caller's Catch.
        cProject.Title = OldProject.Title
        cProject.AuthorName = OldProject.AuthorName
        cProject.AuthorBio = OldProject.AuthorBio
        cProject.DescText = OldProject.DescText
        cProject.WordTarget = OldProject.WordTarget
        cProject.WordTargetStartDate = OldProject.WordTargetStartDate
        cProject.WordTargetEndDate = OldProject.WordTargetEndDate
        cProject.WordCountStart = OldProject.WordCountStart
        cProject.EndBeginningChID = OldProject.EndBeginningChID
        cProject.EndMiddleChID = OldProject.EndMiddleChID
        ' Custom field titles are copied for indexes 1 to MAX_FIELD_COUNT, the same range
        ' TransferScene uses for scene field values.
        For idx As Integer = 1 To MAX_FIELD_COUNT
            cProject.FieldTitle(idx) = OldProject.FieldTitle(idx)
        Next
    End Sub

    ''' <summary>
    ''' Copies character data, with AlternateNames landing in AKA; an error is logged and Resume
    ''' Next goes on with the next assignment, so the remaining fields still copy.
    ''' </summary>
    Private Sub TransferChar(ByRef YW4Char As yW4Lib.clsYW4Character, ByRef cCh As clsCharacter)

        On Error GoTo ErrorHandler

        cCh.AKA = YW4Char.AlternateNames
        cCh.Bio = YW4Char.Bio
        cCh.DescText = YW4Char.DescText
        cCh.FullName = YW4Char.FullName
        cCh.Goals = YW4Char.Goals
        cCh.ID = YW4Char.ID
        cCh.ImageFile = YW4Char.ImageFile
        cCh.Major = YW4Char.Major
        cCh.Notes = YW4Char.Notes
        cCh.SortOrder = YW4Char.SortOrder
        cCh.Tags = YW4Char.Tags
        cCh.Title = YW4Char.Title
        cCh.Unused = YW4Char.Unused

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub TransferItem(ByRef YW4Item As yW4Lib.clsYW4Item, ByRef cItem As clsItem)

        On Error GoTo ErrorHandler

        cItem.DescText = YW4Item.DescText
        cItem.ID = YW4Item.ID
        cItem.ImageFile = YW4Item.ImageFile
        cItem.SortOrder = YW4Item.SortOrder
        cItem.Tags = YW4Item.Tags
        cItem.Title = YW4Item.Title
        cItem.Unused = YW4Item.Unused

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub
    Private Sub TransferLocation(ByRef YW4Location As yW4Lib.clsYW4Location, ByRef cLocation As clsLocation)

        On Error GoTo ErrorHandler

        cLocation.DescText = YW4Location.DescText
        cLocation.ID = YW4Location.ID
        cLocation.ImageFile = YW4Location.ImageFile
        cLocation.SortOrder = YW4Location.SortOrder
        cLocation.Tags = YW4Location.Tags
        cLocation.Title = YW4Location.Title
        cLocation.Unused = YW4Location.Unused

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Every imported chapter is set to ChapterNormal, whatever its role in the source.
    ''' </summary>
    Private Sub TransferChapter(ByRef YW4Chapter As yW4Lib.clsYW4Chapter, ByRef cChapter As clsChapter)
        Dim idx As Integer
        Dim SceneID As Integer

        cChapter.DescText = YW4Chapter.DescText
        cChapter.ID = YW4Chapter.ID
        cChapter.SortOrder = YW4Chapter.SortOrder
        cChapter.Tags = YW4Chapter.Tags
        cChapter.Title = YW4Chapter.Title
        cChapter.Type = ChapterTypes.ChapterNormal

        cChapter.Unused = YW4Chapter.Unused

        'transfer the scene id's from the old YW4 format to the new (YW5) format
        For idx = 1 To YW4Chapter.SceneCount
            ' Indexes run from 1 to SceneCount, so scene IDs are passed in their stored order.
            SceneID = YW4Chapter.SceneIDByIndex(idx)
            cChapter.AddSceneID(SceneID)
            ' Logs each source scene ID as it is added. The loop below logs what the new chapter
            ' holds afterwards, so the action log shows both sides for comparison.
            cLog.AddAction("Added scene ID " & SceneID & " to chapter ID " & YW4Chapter.ID, "", "")
        Next

        For idx = 1 To cChapter.SceneCount
            ' cChapter(idx) reads through the chapter's default indexed member, 1-based, up to the
            ' chapter's own SceneCount after the adds.
            cLog.AddAction("In new chapter, scene #" & idx & "'s ID is " & cChapter(idx), "", "")
        Next
    End Sub

    ''' <summary>
    ''' Also takes the version-3 scenes, which are version-4 scenes read another way. The text
    ''' goes through TextRTF, so the scene is saved to a new RTF file.
    ''' </summary>
    Friend Sub TransferScene(ByVal YW4Scene As yW4Lib.clsYW4Scene, ByVal cScene As clsScene)
        Dim idx As Integer

        On Error GoTo ErrorHandler

        ' ID and BelongsToChID are copied unchanged. This keeps the scene's chapter link and the
        ' chapter scene lists filled by TransferChapter using the same source IDs.
        cScene.ID = YW4Scene.ID
        cScene.Title = YW4Scene.Title
        cScene.DescText = YW4Scene.DescText
        cScene.Notes = YW4Scene.Notes
        cScene.Tags = YW4Scene.Tags
        cScene.ImageFile = YW4Scene.ImageFile
        cScene.Unused = YW4Scene.Unused
        cScene.BelongsToChID = YW4Scene.BelongsToChID
        cScene.Goal = YW4Scene.Goal
        cScene.Conflict = YW4Scene.Conflict
        cScene.Outcome = YW4Scene.Outcome
        cScene.Minute_Renamed = YW4Scene.Minute_Renamed
        cScene.Hour_Renamed = YW4Scene.Hour_Renamed
        cScene.Day_Renamed = YW4Scene.Day_Renamed
        cScene.LastsMinutes = YW4Scene.LastsMinutes
        cScene.LastsHours = YW4Scene.LastsHours
        cScene.LastsDays = YW4Scene.LastsDays
        cScene.ReactionScene = YW4Scene.ReactionScene
        cScene.SubPlot = YW4Scene.SubPlot
        cScene.Status = YW4Scene.Status
        ' Field values go across slot by slot, 1 to MAX_FIELD_COUNT, matching the field titles
        ' TransferProject copied.
        For idx = 1 To MAX_FIELD_COUNT
            cScene.Field(idx) = YW4Scene.Field(idx)
        Next
        ' The first character stays first, so the viewpoint is kept.
        For idx = 1 To YW4Scene.CharCount
            cScene.AddCharByID(YW4Scene.CharID(idx))
        Next
        For idx = 1 To YW4Scene.LocationCount
            cScene.AddLocationByID(YW4Scene.LocationID(idx))
        Next
        For idx = 1 To YW4Scene.ItemCount
            cScene.AddItemByID(YW4Scene.ItemID(idx))
        Next
        ' The text is set last. If reading or setting it throws, the handler logs it and Resume
        ' Next reaches Exit Sub, so the scene keeps every field set above.
        cScene.TextRTF = YW4Scene.TextRTF

        Exit Sub
ErrorHandler:
        ' Resume Next continues at the statement after the failing one, so one failing field or
        ' list does not stop the rest of the scene from being copied.
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Has no error handler, so an exception reaches ImportYW4's Catch and ends the import with
    ''' False.
    ''' </summary>
    Private Sub TransferNote(ByRef YW4Note As yW4Lib.clsYW4Note, ByRef cNote As clsNote)

        cNote.DescText = YW4Note.DescText
        cNote.ID = YW4Note.ID
        cNote.SortOrder = YW4Note.SortOrder
        cNote.Tags = YW4Note.Tags
        cNote.Title = YW4Note.Title

    End Sub


End Class
#End Region
