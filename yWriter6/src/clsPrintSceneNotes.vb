' Lets the user pick chapters in a dialog, then builds a table report of the notes of each scene
' in those chapters, shown only if at least one scene has notes. Chapters are visited in the order
' of the picked IDs and scenes in their order within the chapter; unused chapters and scenes are
' included only when the dialog's WithUnused option is set. Each scene with notes adds three rows:
' the chapter short title (on its first printed scene only) with the scene number and viewpoint,
' then the title, then the notes.
Imports yW5Lib
Imports BelroZa
Imports SJVars.clsShared

Public Class clsPrintSceneNotes
    ' Called by : frmMain
    Public Event PrintProgress(ByVal ProgressString As String)

    Public Sub PrintSceneNotes(ByVal cProject As clsProject)

        Dim MyString As String
        Dim ChapIndex As Integer, ArePrinted As Boolean
        Dim cChapter As clsChapter, cScene As clsScene, [cChar] As clsCharacter
        Dim MyReport As Lorbeto.clsReport
        Dim ChapterFirstScene As Boolean
        Dim PickedChapters As XMLClasses.clsCollection(Of Integer)


        On Error GoTo ErrHandler

        ' check if we have chapters at all
        If cProject.ChapterCount = 0 Then Exit Sub

        Dim fPickChapters As New frmPickChapters(cProject)

        fPickChapters.ShowDialog()

        ' Cancelling returns before BusyMouse is called, so the cursor is never changed in that
        ' case.
        If fPickChapters.Cancelled Then
            Exit Sub
        End If

        PickedChapters = fPickChapters.PickedIDs

        cSubs.BusyMouse()

        MyReport = New Lorbeto.clsReport(cLog, cSettings, "Scene Notes from " + cProject.Title)

        MyReport.AddTitle()
        MyReport.AddBR(2)

        MyReport.OpenTable("cellpadding=5")        ' print the header info
        For Each i As Integer In PickedChapters
            cChapter = cProject.Chapters.ChapterByID(i)
            If fPickChapters.WithUnused Or Not cChapter.Unused Then
                ' Resetting this for each chapter puts the short title in the first column only
                ' for that chapter's first scene with notes; later rows get an empty cell.
                ChapterFirstScene = False ' Set to True when the first scene (in each chapter) is printed
                For ChapIndex = 1 To cChapter.SceneCount  ' iterate through the scenes in the chapter
                    cScene = cProject.SceneByID(cChapter.SceneIDbyIndex(ChapIndex))
                    If fPickChapters.WithUnused Or Not cScene.Unused Then
                        MyString = cScene.Notes
                        If MyString <> "" Then
                            MyReport.OpenRow("")
                            If Not (ChapterFirstScene) Then
                                MyReport.AddCell(cChapter.ShortTitle, "width=10%")
                                ChapterFirstScene = True
                            Else
                                MyReport.AddCell("", "")
                            End If
                            MyReport.OpenCell("")
                            ' ChapIndex is the scene's position in its chapter, not its ID, so the
                            ' third scene prints as Scene 3 even when earlier scenes were skipped
                            ' for having no notes.
                            MyReport.AddText("Scene <B>" & ChapIndex & "</B>" + ", ", True)
                            [cChar] = cProject.CharByID(cScene.ViewPointID)
                            MyReport.AddText("Viewpoint: <B>" & [cChar].Title + "</B>", True)
                            MyReport.CloseCell()
                            MyReport.CloseRow()
                            MyReport.OpenRow("")
                            MyReport.AddCell("", "")
                            MyReport.AddCell("Title: " & cScene.Title, "")
                            MyReport.CloseRow()
                            MyReport.OpenRow("")
                            MyReport.AddCell("", "")
                            MyReport.AddCell("Notes: " & cText.StripCRLFFromEnd(cScene.Notes), "")
                            MyReport.CloseRow()

                            ArePrinted = True
                        End If


                    End If
                Next

            End If
        Next i

        MyReport.CloseCell()
        MyReport.CloseRow()
        MyReport.CloseTable()
        ' display results

        MyReport.AddFooter(Lorbeto.App.Title)

        ' ArePrinted is set only when a scene's notes are written, so a selection without notes
        ' shows a message instead of an empty report.
        If ArePrinted Then
            MyReport.Show()
            RaiseEvent PrintProgress("Printing Complete")
        Else
            cLang.TransMsgBox("There are no scene notes to print")
        End If

        cSubs.NormalMouse()

        Exit Sub
ErrHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub
End Class
