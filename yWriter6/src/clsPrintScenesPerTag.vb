' Reports, for each tag the user chooses, the scenes whose tag filter matches it, in project scene
' order. The project's tag list is gathered first. If it is empty, the user gets a message and
' nothing else happens. An empty selection in frmPickTags returns before the busy cursor is set or
' a report is created. Otherwise the chosen tags replace the full list and drive the outer loop.
' Errors are logged and execution resumes at the next statement.
Option Strict On
Option Explicit On

Imports yW5Lib
Imports SJVars
Imports BelroZa


Public Class clsPrintScenesPerTag

    Public Sub PrintScenesPerTag(ByVal cProject As clsProject)
        On Error GoTo ErrorHandler

        Dim xReport As Lorbeto.clsReport
        Dim cScene As clsScene
        Dim cChapter As clsChapter

        Dim colTaggedScenes As XMLClasses.clsCollection(Of String) = cProject.SceneTags(False)
        If colTaggedScenes.Count = 0 Then
            'No tagged scenes
            clsShared.cLang.TransMsgBox("This report only works if you enter one or more tags on your scenes. (Scene Editor, Details tab.)")
            Exit Sub
        End If

        'Get tags to report
        Dim frmTags As New frmPickTags(colTaggedScenes)
        frmTags.ShowDialog()
        ' With no picked tags there is nothing to list, so the method leaves before any report
        ' object or cursor change exists.
        If frmTags.colPickedTags.Count = 0 Then Exit Sub
        colTaggedScenes = frmTags.colPickedTags

        clsShared.cSubs.BusyMouse()

        ' Set up report object
        xReport = New Lorbeto.clsReport(clsShared.cLog, clsShared.cSettings, "Scenes per Tag")
        xReport.AddTitle()
        xReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
        xReport.AddBR(2)
        xReport.SetTableBorder(1)
        xReport.OpenTable("cellpadding=5")

        Dim SceneIDsOrdered As XMLClasses.clsCollection(Of Integer) = cProject.SceneIDsInOrder(False)

        Dim x As Integer
        For Each sTag As String In colTaggedScenes
            x = 0
            xReport.OpenRow("")
            xReport.AddCell(xReport.Bold(sTag), "colspan=2 align=left")
            xReport.CloseRow()
            ' The ordered scene IDs are fetched again for every tag, and each scene's chapter is
            ' looked up before the tag test, for matching and non-matching scenes alike.
            SceneIDsOrdered = cProject.SceneIDsInOrder(False)
            For Each ScID As Integer In SceneIDsOrdered
                cScene = cProject.SceneByID(ScID)
                cChapter = cProject.ChapterByID(cScene.BelongsToChID)
                If cScene.PassesTagFilter(sTag) Then
                    x += 1
                    xReport.OpenRow("")
                    xReport.AddCell("(" & cChapter.ShortTitle & ")", "")
                    xReport.AddCell(cScene.Title, "")
                    xReport.CloseRow()
                End If
            Next
            ' A tag that matched no scene still gets a row, with the first cell left blank so the
            ' message sits under the scene-title column.
            If x = 0 Then
                xReport.OpenRow("")
                xReport.AddCell("", "")
                xReport.AddCell("No scenes with this tag", "")
                xReport.CloseRow()
            End If
        Next

        xReport.CloseTable()
        xReport.AddFooter(Lorbeto.App.Title)

        xReport.Show()

        RaiseEvent PrintProgress("Printing Complete")

        'Finished
        clsShared.cSubs.NormalMouse()
        Exit Sub

ErrorHandler:
        clsShared.cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Public Event PrintProgress(ByVal ProgressString As String)

End Class
