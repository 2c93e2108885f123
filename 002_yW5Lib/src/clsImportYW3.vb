Option Explicit On

Imports SJVars.clsShared

#Region "clsImportYW3"
Public Class clsImportYW3
    Dim cProjectIO As clsProjectIO

    Sub New()
        cProjectIO = New clsProjectIO
    End Sub

    Private Sub TransferChar(ByRef YW3Char As yW3Lib.clsYW3Character, ByRef cCh As clsCharacter)

        ' A failing assignment is logged and the next field is still copied, so a partly filled
        ' character can result.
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

        ' As in TransferChar, each failing field is logged and skipped.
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

        ' As in TransferChar, each failing field is logged and skipped.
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
    ''' There is no error handler here, so an exception goes to the caller.
    ''' </summary>
    Private Sub TransferChapter(ByRef YW3Chapter As yW3Lib.clsYW3Chapter, ByRef cChapter As clsChapter)
        Dim idx As Integer

        cChapter.DescText = YW3Chapter.DescText
        cChapter.ID = YW3Chapter.ID
        cChapter.SortOrder = YW3Chapter.SortOrder
        cChapter.Tags = YW3Chapter.Tags
        cChapter.Title = YW3Chapter.Title
        ' Every imported chapter becomes a normal chapter, and the old chapter's type is not read.
        cChapter.Type = ChapterTypes.ChapterNormal

        cChapter.Unused = YW3Chapter.Unused

        'transfer the scene id's from the yW3 format to the new format
        For idx = YW3Chapter.SceneCount To 1 Step -1
            ' Indexes run from SceneCount down to 1, so AddSceneID receives the last scene first.
            cChapter.AddSceneID(YW3Chapter.SceneIDByIndex(idx))
        Next

    End Sub

End Class
#End Region
