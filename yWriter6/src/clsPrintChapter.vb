' Prints the full text of chosen chapters into one report and hands each scene's output to a
' shared clsPrintScene instance. Callers either queue chapter IDs with ClearIDs and AddID and then
' call PrintChapters, or call PrintChapter for one ID, which resets the queue itself.
' PrintChapters empties the queue after showing the report, so IDs must be queued again before
' each run. Scenes are filtered by tag and viewpoint, and the separators between them depend on
' the SceneTextOnly flag.
Imports Lorbeto.clsReport
Imports Lorbeto.App
Imports BelroZa.XMLClasses
Imports yW5Lib.Enums
Imports yW5Lib.Bases
Imports yW5Lib.Classes
Imports yWriter6.modVariables
Imports SJVars.clsShared
Public Class clsPrintChapter

    Public Event PrintProgress(ProgressString As String)

    ''' <summary>
    ''' One instance is reused for every scene and writes into the report passed to it.
    ''' </summary>
    Private cPC As New clsPrintScene
    ''' <summary>
    ''' Chapter IDs queued for the next PrintChapters call, printed in the order they were added.
    ''' </summary>
    Private mvarIDs As New Collection

    Public Sub ClearIDs()
        mvarIDs.Clear()
    End Sub

    Public Sub AddID(ByVal ID As Integer)
        mvarIDs.Add(ID)
    End Sub

    Public Sub PrintChapters(ByVal cProject As yW5Lib.clsProject, ByVal SceneTextOnly As Boolean, ByVal TagFilter As String, ByVal VPID As Integer)
        Dim mvarIndex As Integer

        Dim cReport As New clsReport(cLog, cSettings, cProject.Title & " by " & cProject.AuthorName)
        cSubs.BusyMouse()

        cReport.AddTitle()

        If TagFilter.Trim <> "" Then
            cReport.AddCentered("Only scenes with the following tag: " & TagFilter)
        End If
        cReport.AddBR(1)

        For Each id As Integer In mvarIDs
            LocalPrintChapter(cReport, cProject, id, SceneTextOnly, TagFilter, VPID)
            mvarIndex += 1
        Next

        cSubs.NormalMouse()

        cReport.AddFooter(Lorbeto.App.Title)
        cReport.Show()
        RaiseEvent PrintProgress("Printing Complete")

        ' Because the queue is emptied here, calling again without new AddID calls yields a report
        ' with no chapters.
        ClearIDs()
    End Sub

    Public Sub PrintChapter(ByVal ChID As Integer, _
        ByVal cProject As yW5Lib.clsProject, _
        ByVal SceneTextOnly As Boolean, ByVal TagFilter As String, ByVal VPID As Integer)

        ' Any IDs queued earlier are dropped, so only this chapter is printed.
        ClearIDs()
        mvarIDs.Add(ChID)

        PrintChapters(cProject, SceneTextOnly, TagFilter, VPID)
    End Sub

    Private Sub LocalPrintChapter(ByRef Report As Lorbeto.clsReport, ByVal cProject As yW5Lib.clsProject, _
        ByVal ChID As Integer, ByVal SceneTextOnly As Boolean, ByVal TagFilter As String, ByVal VPID As Integer)

        Dim mvarIndex As Integer
        Dim mvarID As Integer
        Dim cChapter As yW5Lib.clsChapter
        Dim cScene As yW5Lib.clsScene
        Dim mvarSceneExists As Boolean
        Dim mvarText As String

        Try
            cChapter = cProject.ChapterByID(ChID)

            RaiseEvent PrintProgress("Printing " & cChapter.Title)

            Report.AddCentered(vbCrLf & vbCrLf & "<h1>" & cChapter.Title & "</h1>" & vbCrLf)

            If cChapter.Unused = True Then
                Report.AddCentered("<h2>(Unused Chapter)</h2>" & vbCrLf)
            End If

            Report.OpenTable("")
            Report.OpenRow("")
            Report.OpenCell("")

            ' mvarSceneExists stays False until the first scene that passes the filters, so
            ' nothing comes before that scene.
            For mvarIndex = 1 To cChapter.SceneCount
                mvarID = cChapter.SceneIDByIndex(mvarIndex)
                cScene = cProject.SceneByID(mvarID)

                ' A VPID of zero or less turns off the viewpoint test; PassesTagFilter is called
                ' even when TagFilter is blank.
                If cScene.PassesTagFilter(TagFilter) = True AndAlso (VPID <= 0 Or cScene.ViewPointID = VPID) Then

                    If mvarSceneExists = True Then
                        ' In text-only mode scenes are parted by a centred "* * *" unless the
                        ' scene is set to append to the previous one; otherwise each later scene
                        ' starts on a new page.
                        If SceneTextOnly = True Then
                            If cScene.AppendToPrevious = False Then
                                Report.AddCentered(vbCrLf & "* * *" & vbCrLf & vbCrLf)
                            End If
                        Else
                            Report.PageBreak()
                        End If
                    End If

                    mvarText = cScene.ConvertedToPlainText().Trim()

                    ' For empty text-only scenes clsPrintScene is skipped and only the placeholder
                    ' is written. In full mode the scene is still passed to clsPrintScene, and the
                    ' placeholder follows.
                    If mvarText = "" And SceneTextOnly = True Then
                        Report.AddCentered("No scene content")
                    Else
                        cPC.PrintScene(Report, cProject, mvarID, SceneTextOnly)
                        If mvarText = "" Then
                            Report.AddCentered("No scene content")
                        End If
                    End If

                    mvarSceneExists = True
                End If
            Next

            Report.CloseCell()
            Report.CloseRow()
            Report.CloseTable()
        Catch excError As Exception
            cLog.AddAction(excError, GetCurrentMethod())
        End Try
    End Sub
End Class
