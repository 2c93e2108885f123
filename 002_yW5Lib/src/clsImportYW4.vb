Option Explicit On

Imports SJVars.clsShared

#Region "clsImportYW4"
Public Class clsImportYW4
    Dim cProjectIO As clsProjectIO

    Sub New()
        cProjectIO = New clsProjectIO
    End Sub

    Private Sub TransferChar(ByRef YW4Char As yW4Lib.clsYW4Character, ByRef cCh As clsCharacter)

        ' A failing assignment is logged and the next field is still copied, so a partly filled
        ' character can result.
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

        ' As in TransferChar, each failing field is logged and skipped.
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

        ' As in TransferChar, each failing field is logged and skipped.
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
    ''' There is no error handler here, so an exception goes to the caller.
    ''' </summary>
    Private Sub TransferChapter(ByRef YW4Chapter As yW4Lib.clsYW4Chapter, ByRef cChapter As clsChapter)
        Dim idx As Integer
        Dim SceneID As Integer

        cChapter.DescText = YW4Chapter.DescText
        cChapter.ID = YW4Chapter.ID
        cChapter.SortOrder = YW4Chapter.SortOrder
        cChapter.Tags = YW4Chapter.Tags
        cChapter.Title = YW4Chapter.Title
        ' Every imported chapter becomes a normal chapter, and the old chapter's type is not read.
        cChapter.Type = ChapterTypes.ChapterNormal

        cChapter.Unused = YW4Chapter.Unused

        'transfer the scene id's from the old YW4 format to the new (YW5) format
        For idx = 1 To YW4Chapter.SceneCount
            ' Indexes run from 1 to SceneCount, so scene IDs are passed in their stored order,
            ' unlike the yW3 import.
            SceneID = YW4Chapter.SceneIDByIndex(idx)
            cChapter.AddSceneID(SceneID)
            cLog.AddAction("Added scene ID " & SceneID & " to chapter ID " & YW4Chapter.ID, "", "")
        Next

        For idx = 1 To cChapter.SceneCount
            ' Each position of the new chapter is read back, so the log shows the old and new
            ' lists side by side.
            cLog.AddAction("In new chapter, scene #" & idx & "'s ID is " & cChapter(idx), "", "")
        Next
    End Sub

    ''' <summary>
    ''' There is no error handler, so a failing read goes to the caller.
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
