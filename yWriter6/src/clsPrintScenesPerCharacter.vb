' Builds a bordered two-column table that lists, for each character in project order, every scene
' containing that character, numbered from 1, with its chapter title, a bold VP marker where the
' character is the viewpoint, and a closing count row. Scenes are visited in the project's
' chapter-and-scene order, computed once at the start and reused for every character.
Imports yW5Lib
Imports BelroZa
Imports SJVars.clsShared

Public Class clsPrintScenesPerCharacter

    Public Event PrintProgress(ByVal ProgressString As String)

    Public Sub PrintScenesPerCharacter(ByVal cProject As clsProject)
        ' a table of the scenes each character appears in

        On Error GoTo ErrHandler
        cSubs.BusyMouse()

        Dim MyReport As New Lorbeto.clsReport(cLog, cSettings, "Scenes per Character")
        MyReport.AddTitle()
        MyReport.AddCentered(cProject.Title + " by " + cProject.AuthorName)
        MyReport.AddBR(2)
        MyReport.SetTableBorder(1)

        ' print the header info
        MyReport.OpenTable("cellpadding=5")
        Dim cScene As yW5Lib.clsScene
        Dim cChapter As yW5Lib.clsChapter
        ' Computing the ordered scene list once means each character's pass needs only one lookup
        ' per scene.
        Dim SceneIDsOrdered = cProject.SceneIDsInOrder(cProject.AllChapters, False)
        For Each [cChar] As yW5Lib.clsCharacter In cProject.Chars
            Dim sceneCounter = 0
            MyReport.OpenRow("")
            MyReport.AddCell(MyReport.Bold([cChar].Title), "colspan=2 align=left")
            MyReport.CloseRow()
            For Each scId As Integer In SceneIDsOrdered
                cScene = cProject.SceneByID(scId)
                If cScene.ContainsCharID([cChar].ID) Then
                    cChapter = cProject.ChapterByID(cScene.BelongsToChID)
                    ' sceneCounter restarts at zero for each character, so a character in no scene
                    ' still gets a header row and an Appears in 0 scene(s) row.
                    sceneCounter += 1
                    MyReport.OpenRow("")
                    MyReport.AddCell(sceneCounter.ToString, "")
                    ' The VP marker appears only where this character is the scene's viewpoint.
                    If cScene.ViewPointID = [cChar].ID Then
                        MyReport.AddCell("(" & cChapter.Title & ") " & MyReport.Bold("VP") & " " & cScene.Title, "")
                    Else
                        MyReport.AddCell("(" & cChapter.Title & ") " & cScene.Title, "")
                    End If
                    MyReport.CloseRow()
                End If
            Next
            MyReport.OpenRow("")
            MyReport.AddCell("Appears in " & sceneCounter.ToString & " scene(s)", "colspan=2 align=left")
            MyReport.CloseRow()
        Next
        MyReport.CloseTable()

        MyReport.AddFooter(Lorbeto.App.Title)
        MyReport.Show()
        RaiseEvent PrintProgress("Printing Complete")
        cSubs.NormalMouse()
        Exit Sub
ErrHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub


End Class
