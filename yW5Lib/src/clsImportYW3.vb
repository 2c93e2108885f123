' Loads a version-3 project through yW3Lib and copies it into an existing clsProject, replacing
' what it held. ImportYW3 reads the file and hands the project-level data and each scene to
' clsImportYW4, which empties cProject and copies them. It copies chapters, characters, locations
' and items itself with the private Transfer routines here. Chapters go in before scenes. Every
' collection is walked by 1-based index from 1 to its count, so an empty collection adds nothing.
Option Explicit On

Imports SJVars.clsShared

#Region "clsImportYW3"
Public Class clsImportYW3
    Dim cProjectIO As clsProjectIO

    Sub New()
        cProjectIO = New clsProjectIO
    End Sub

    ''' <summary>
    ''' Replaces cProject's content with the version-3 project, as ImportYW4 does.
    ''' </summary>
    Public Function ImportYW3(ByRef cProject As clsProject, ByVal Filename As String) As Boolean
        Dim YW3Project As New yW3Lib.clsYW3Project
        Dim cYW4 As New clsImportYW4
        Dim idx As Integer
        Try
            ' A failed read returns False before cProject is touched. Once TransferProject has
            ' run, cProject has been emptied, so an exception further down leaves it partly filled
            ' while the Catch returns False.
            If Not YW3Project.ImportYW3(Filename) Then Return False
            ' YW3Project is passed where an Object is expected, so its members are found by name
            ' at run time; this works only while the version-3 project offers the same member
            ' names as the version-4 one.
            cYW4.TransferProject(YW3Project, Filename, cProject)
            For idx = 1 To YW3Project.ChapterCount
                Dim cChapter As New clsChapter
                TransferChapter(YW3Project.ChapterByIndex(idx), cChapter)
                cProject.AddChapter(cChapter)
            Next
            For idx = 1 To YW3Project.SceneCount
                Dim cScene As New clsScene
                cYW4.TransferScene(YW3Project.SceneByIndex(idx), cScene)
                ' The chapter ID comes from the scene itself, copied by TransferScene, so
                ' TransferScene has to run before this call.
                cProject.AddSceneToProjectAndChapter(cScene, cScene.BelongsToChID)
            Next
            For idx = 1 To YW3Project.CharCount
                Dim cCh As New clsCharacter
                TransferChar(YW3Project.CharByIndex(idx), cCh)
                cProject.AddChar(cCh)
            Next
            For idx = 1 To YW3Project.LocationCount
                Dim cLocation As New clsLocation
                TransferLocation(YW3Project.LocationByIndex(idx), cLocation)
                cProject.AddLocation(cLocation)
            Next
            For idx = 1 To YW3Project.ItemCount
                Dim cItem As New clsItem
                TransferItem(YW3Project.ItemByIndex(idx), cItem)
                cProject.AddItem(cItem)
            Next
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' On an error the handler logs it, and Resume Next moves to the statement after the failing
    ''' assignment. One bad field stays at its default and the rest still copy; the same pattern
    ''' runs in TransferItem and TransferLocation.
    ''' </summary>
    Private Sub TransferChar(ByRef YW3Char As yW3Lib.clsYW3Character, ByRef cCh As clsCharacter)

        On Error GoTo ErrorHandler

        cCh.AKA = YW3Char.AlternateNames
        cCh.Bio = YW3Char.Bio
        cCh.DescText = YW3Char.DescText
        cCh.FullName = YW3Char.FullName
        cCh.Goals = YW3Char.Goals
        cCh.ID = YW3Char.ID
        cCh.ImageFile = YW3Char.ImageFile
        cCh.Major = YW3Char.Major
        cCh.Notes = YW3Char.Notes
        cCh.SortOrder = YW3Char.SortOrder
        cCh.Tags = YW3Char.Tags
        cCh.Title = YW3Char.Title
        cCh.Unused = YW3Char.Unused

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub TransferItem(ByRef YW3Item As yW3Lib.clsYW3Item, ByRef cItem As clsItem)

        On Error GoTo ErrorHandler

        cItem.DescText = YW3Item.DescText
        cItem.ID = YW3Item.ID
        cItem.ImageFile = YW3Item.ImageFile
        cItem.SortOrder = YW3Item.SortOrder
        cItem.Tags = YW3Item.Tags
        cItem.Title = YW3Item.Title
        cItem.Unused = YW3Item.Unused

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub
    Private Sub TransferLocation(ByRef YW3Location As yW3Lib.clsYW3Location, ByRef cLocation As clsLocation)

        On Error GoTo ErrorHandler

        cLocation.DescText = YW3Location.DescText
        cLocation.ID = YW3Location.ID
        cLocation.ImageFile = YW3Location.ImageFile
        cLocation.SortOrder = YW3Location.SortOrder
        cLocation.Tags = YW3Location.Tags
        cLocation.Title = YW3Location.Title
        cLocation.Unused = YW3Location.Unused

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Has no error handler, so an exception here reaches the Catch in ImportYW3, which logs it and
    ''' makes the whole import return False. Every chapter is set to ChapterNormal, whatever it was
    ''' in the source.
    ''' </summary>
    Private Sub TransferChapter(ByRef YW3Chapter As yW3Lib.clsYW3Chapter, ByRef cChapter As clsChapter)
        Dim idx As Integer

        cChapter.DescText = YW3Chapter.DescText
        cChapter.ID = YW3Chapter.ID
        cChapter.SortOrder = YW3Chapter.SortOrder
        cChapter.Tags = YW3Chapter.Tags
        cChapter.Title = YW3Chapter.Title
        cChapter.Type = ChapterTypes.ChapterNormal

        cChapter.Unused = YW3Chapter.Unused

        'transfer the scene id's from the yW3 format to the new format
        For idx = 1 To YW3Chapter.SceneCount
            ' Scene IDs are copied in the source chapter's own index order, which keeps the order
            ' of scenes inside each chapter.
            cChapter.AddSceneID(YW3Chapter.SceneIDByIndex(idx))
        Next

    End Sub

End Class
#End Region
