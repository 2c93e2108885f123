' Builds a table report that lists, for each project location, every scene using it in project
' scene order, then shows the report and raises PrintProgress. The ordered scene IDs are fetched
' once and walked again for each location, so the work grows with locations times scenes. Any
' runtime error is logged and execution resumes at the next statement, so a failing row is skipped
' and the report still completes.
Option Strict On
Option Explicit On

Imports yW5Lib
Imports SJVars
Imports BelroZa


Public Class clsPrintScenesPerLocation

    Public Sub PrintScenesPerLocation(ByVal cProject As clsProject)
        On Error GoTo ErrorHandler

        Dim xReport As Lorbeto.clsReport
        Dim cScene As clsScene
        Dim cChapter As clsChapter

        clsShared.cSubs.BusyMouse()

        ' Set up report object
        xReport = New Lorbeto.clsReport(clsShared.cLog, clsShared.cSettings, "Scenes per Location")
        xReport.AddTitle()
        xReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
        xReport.AddBR(2)
        xReport.SetTableBorder(1)
        xReport.OpenTable("cellpadding=5")

        Dim SceneIDsOrdered As XMLClasses.clsCollection(Of Integer) = cProject.SceneIDsInOrder(False)

        For Each cLoc As clsLocation In cProject.Locations

            ' The counter restarts for every location and both numbers the matching rows and feeds
            ' the closing total, so a location used by no scene still gets its heading and an
            ' 'Appears in 0 scene(s)' row.
            Dim x As Integer = 0
            xReport.OpenRow("")
            xReport.AddCell(xReport.Bold(cLoc.Title), "colspan=2 align=left")
            xReport.CloseRow()
            For Each ScID As Integer In SceneIDsOrdered
                cScene = cProject.SceneByID(ScID)
                If cScene.ContainsLocID(cLoc.ID) Then
                    cChapter = cProject.ChapterByID(cScene.BelongsToChID)
                    x += 1
                    xReport.OpenRow("")
                    xReport.AddCell(x.ToString, "")
                    xReport.AddCell("(" & cChapter.Title & ") " & cScene.Title, "")
                    xReport.CloseRow()
                End If
            Next
            xReport.OpenRow("")
            xReport.AddCell("Appears in " & x.ToString & " scene(s)", "colspan=2 align=left")
            xReport.CloseRow()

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
