' Produces a chapter-by-chapter summary table of scenes, showing the viewpoint character, title,
' word count and coloured status. The user first picks chapters in frmPickChapters, which also
' supplies three filters: whether unused items are included, a viewpoint character ID and a tag
' string. The report's subtitle lines restate whichever filters are active. Scenes are walked by
' their position inside each picked chapter. Two values carried across chapters, the last day
' shown and the last chapter title printed, decide when day separators and chapter labels appear.
' Errors are logged and execution resumes at the next statement.
Option Strict On
Option Explicit On

Imports SJVars
Imports yW5Lib
Imports BelroZa


Public Class clsPrintSummary

    Public Sub PrintSummary(ByVal cProject As clsProject)
        On Error GoTo ErrorHandler

        Dim i, x As Integer
        Dim cChapter As clsChapter
        Dim cScene As clsScene
        Dim [cChar] As clsCharacter
        Dim xReport As Lorbeto.clsReport
        Dim chID As Integer
        Dim lastchapter As String
        Dim colChapterIDs As XMLClasses.clsCollection(Of Integer)
        Dim colInfoIDs As XMLClasses.clsCollection(Of Integer)
        ' Starts at 1, so a 'Day' separator row is written only for a scene whose day number
        ' exceeds every day seen so far. Day-1 scenes, and scenes that go back to an earlier day,
        ' get none. Example: days 1, 2, 2, 4, 3 produce separators only before the first day-2
        ' scene and the day-4 scene.
        Dim lastday As Integer = 1

        ' A project with no chapters returns before the chapter dialog is shown.
        If cProject.ChapterCount = 0 Then Exit Sub
        Dim xFrm As New frmPickChapters(cProject)
        xFrm.EnableTagFilter()
        xFrm.EnableVPFilter()
        xFrm.ShowDialog()
        If xFrm.Cancelled Then Exit Sub
        colChapterIDs = xFrm.PickedIDs

        xReport = New Lorbeto.clsReport(clsShared.cLog, clsShared.cSettings, "Summary of " & cProject.Title)

        lastchapter = ""

        clsShared.cSubs.BusyMouse()

        xReport.AddTitle()
        If xFrm.WithUnused = False Then xReport.AddCentered("Does not include any scenes or chapters marked as 'Unused'")
        If xFrm.VPID > 0 Then xReport.AddCentered("Only includes scenes with '" & cProject.CharByID(xFrm.VPID).Title & "' as viewpoint character")
        If xFrm.Tags.Trim <> "" Then xReport.AddCentered("Only includes scenes tagged with '" & xFrm.Tags & "'")
        xReport.AddBR(2)

        xReport.OpenTable("cellpadding=2")
        'Header row
        xReport.OpenRow("")
        xReport.AddCell(xReport.Bold(clsShared.cLang.GetTranslation("Chapter")), "valign=top")
        xReport.AddCell(xReport.Bold(clsShared.cLang.GetTranslation("Viewpoint")), "valign=top")
        xReport.AddCell(xReport.Bold(clsShared.cLang.GetTranslation("Title")), "valign=top")
        xReport.AddCell(xReport.Bold(clsShared.cLang.GetTranslation("Wordcount")), "valign=top")
        xReport.CloseRow()

        For Each chID In colChapterIDs
            cChapter = cProject.ChapterByID(chID)
            If xFrm.WithUnused Or Not cChapter.Unused Then
                'Report chapter
                If cChapter.SceneCount = 0 Then
                    ' Chapters without scenes still appear, as a single '(No scenes)' row spanning
                    ' the other three columns.
                    xReport.OpenRow("")
                    xReport.AddCell(cChapter.ShortTitle, "maxwidth=20%")
                    xReport.AddCell("(No scenes)", "colspan=3")
                    xReport.CloseRow()
                End If
                For i = 1 To cChapter.SceneCount
                    cScene = cProject.SceneByChID(cChapter.ID, i)
                    If xFrm.WithUnused Or Not cScene.Unused Then
                        ' A VPID of zero or less means no viewpoint filter, and a blank or
                        ' whitespace-only tag string means no tag filter.
                        If xFrm.VPID <= 0 Or xFrm.VPID = cScene.ViewPointID Then
                            If xFrm.Tags.Trim = "" Or cScene.PassesTagFilter(xFrm.Tags) Then
                                'Report scene
                                If cScene.Day_Renamed > lastday Then
                                    xReport.OpenRow("")
                                    xReport.AddCell(xReport.Bold("Day " & cScene.Day_Renamed), "")
                                    xReport.AddCell("<hr><br />" & "&nbsp;", "colspan=3")
                                    xReport.CloseRow()
                                    lastday = cScene.Day_Renamed
                                End If
                                xReport.OpenRow("")
                                [cChar] = cProject.CharByID(cScene.ViewPointID)
                                ' The chapter label is written only on the first reported scene of
                                ' a chapter and left blank on the rest. Because the comparison is
                                ' by Title rather than ID, consecutive chapters sharing a title
                                ' show the label once.
                                If lastchapter = cChapter.Title Then
                                    xReport.AddCell("&nbsp;", "")
                                Else
                                    xReport.AddCell(cChapter.ShortTitle, "maxwidth=20% valign='top'")
                                    lastchapter = cChapter.Title
                                End If
                                ' The 'Sc' number is the scene's 1-based position within its
                                ' chapter, not a count of reported rows, so gaps appear where
                                ' filters skipped scenes.
                                xReport.AddCell("Sc " & i & "<br /><I>" & [cChar].Title & "</i>", "valign='top'")
                                xReport.AddCell(cScene.Title & "<br />" & "&nbsp;", "")
                                xReport.AddCell(cScene.Wordcount & "<br /><i>" & xReport.FontColour(StatusNames(cScene.Status), StatusColours(cScene.Status)) & "</i>", "align=right valign='top'")
                                xReport.CloseRow()
                            End If
                        End If
                    End If
                Next
                ' The blank spacer row follows every chapter that has scenes, even when all of
                ' them were filtered out.
                If cChapter.SceneCount > 0 Then
                    xReport.OpenRow("")
                    xReport.AddCell("&nbsp;", "colspan=4")
                    xReport.CloseRow()
                End If
            End If
        Next

        clsShared.cSubs.NormalMouse()

        xReport.CloseTable()
        xReport.AddFooter(Lorbeto.App.Title)

        ' Show report
        xReport.Show()

        RaiseEvent PrintProgress("Printing Complete")
        Exit Sub

ErrorHandler:
        clsShared.cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Public Event PrintProgress(ByVal ProgressString As String)

End Class
