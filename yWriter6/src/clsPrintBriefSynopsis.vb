' Builds a synopsis report for chapters the user picks, listing each chapter's scenes with scene
' number, viewpoint character, title and description in a three-column table. A chapter picker
' supplies the chapter IDs and the optional unused, viewpoint and tag filters that decide which
' scenes get rows. The report is then shown and PrintProgress is raised. On error the fault is
' logged and execution resumes at the next statement.
Imports Lorbeto.clsReport
Imports Lorbeto.App
Imports BelroZa.XMLClasses
Imports yW5Lib.Enums
Imports yW5Lib.Bases
Imports yW5Lib.Classes
Imports yWriter6.modVariables
Imports SJVars.clsShared
Public Class clsPrintBriefSynopsis

    Public Event PrintProgress(ProgressString As String)

    Public Sub PrintSynopsis(ByVal cProject As yW5Lib.clsProject)
        ' Create a very brief synopsis

        On Error GoTo ErrorHandler

        Dim mvarText As String = ""
        Dim mvarIndex As Integer
        Dim cScene As yW5Lib.clsScene
        Dim cChapter As yW5Lib.clsChapter
        Dim frmPickChaps As New frmPickChapters(cProject)
        Dim colIDs As New clsCollection(Of Integer)
        Dim mvarLastChapter As String = ""


        ' An empty project or a cancelled picker exits before any report is created, so the busy
        ' cursor is never set.
        If cProject.ChapterCount = 0 Then Exit Sub

        frmPickChaps.EnableTagFilter()
        frmPickChaps.EnableVPFilter()
        frmPickChaps.ShowDialog()

        If frmPickChaps.Cancelled Then Exit Sub

        colIDs = frmPickChaps.PickedIDs

        Dim cReport As New clsReport(cLog, cSettings, "Synopsis of " & cProject.Title)
        cSubs.BusyMouse()

        cReport.AddTitle()

        cReport.AddCentered("Does not include any scenes or chapters marked as 'Unused'")
        ' A VPID of zero or less means no viewpoint filter, so the header only describes the
        ' filters that are active.
        If frmPickChaps.VPID > 0 Then
            cReport.AddCentered("Only includes scenes with '" & cProject.CharByID(frmPickChaps.VPID).Title & "' as viewpoint character")
        End If
        If frmPickChaps.Tags.Trim <> "" Then
            cReport.AddCentered("Only includes scenes tagged with '" & frmPickChaps.Tags & "'")
        End If


        cReport.AddBR(2)
        cReport.OpenTable("cellpadding=5")
        cReport.OpenRow("")
        cReport.AddCell(cReport.Bold(cLang.GetTranslation("Chapter")), "")
        cReport.AddCell(cReport.Bold(cLang.GetTranslation("Scene")), "")
        cReport.AddCell(cReport.Bold(cLang.GetTranslation("Desc")), "")
        cReport.CloseRow()

        ' Chapters are printed in the order of the picked ID collection.
        For Each mvarID As Integer In colIDs
            cChapter = cProject.Chapters.ChapterByID(mvarID)

            ' A chapter with no scenes still gets one row, so it shows in the table.
            If cChapter.SceneCount = 0 Then
                cReport.OpenRow("")
                cReport.AddGreyCell(cChapter.Title, "")
                cReport.AddCell("-", "")
                cReport.AddCell(cReport.Italic("No scenes in this chapter"), "")
                cReport.CloseRow()
            End If
            ' Scene indices start at 1, and the printed scene number is this index, so it counts
            ' filtered-out scenes too; if scene 2 is skipped, the next row shows 3.
            For mvarIndex = 1 To cChapter.SceneCount
                cScene = cProject.SceneByID(cChapter.SceneIDByIndex(mvarIndex))

                ' A scene is listed only when all three tests pass: unused scenes are allowed or
                ' the scene is in use, the viewpoint filter is off or matches, and the tag filter
                ' is blank or the scene passes it.
                If frmPickChaps.WithUnused = True Or cScene.Unused = False Then
                    If frmPickChaps.VPID <= 0 Or frmPickChaps.VPID = cScene.ViewPointID Then

                        If frmPickChaps.Tags.Trim = "" Or cScene.PassesTagFilter(frmPickChaps.Tags) Then
                            cReport.OpenRow("")

                            ' The chapter title appears only on the first listed scene of a
                            ' chapter, and later rows get a blank cell; the match is by title
                            ' text, not by ID.
                            If mvarLastChapter = cChapter.Title Then
                                cReport.AddCell("&nbsp;", "")
                            Else
                                cReport.AddGreyCell(cChapter.Title, "")
                                mvarLastChapter = cChapter.Title
                            End If

                            cReport.AddCell(mvarIndex & " (" & cProject.CharByID(cScene.ViewPointID).Title & ")", "")
                            If cScene.Title = "" Then
                                cReport.AddCell(cReport.Italic("No title"), "")
                            Else
                                cReport.AddCell(cReport.Italic(cScene.Title), "")
                            End If
                            cReport.CloseRow()

                            ' A second row holds the description across the last two columns,
                            ' under a blank first column.
                            cReport.OpenRow("")
                            cReport.AddCell("&nbsp;", "")
                            cReport.OpenCell("colspan=2 valign=top")
                            mvarText = cScene.DescText

                            cText.RemoveCRLFFromEnd(mvarText)

                            ' An empty or whitespace-only description prints the "No description"
                            ' placeholder instead.
                            If mvarText.Trim = "" Then
                                cReport.AddText(cReport.Italic("No description"), True)
                            Else
                                cReport.AddText(mvarText, True)
                                cReport.AddBR(1)
                            End If
                            cReport.CloseCell()
                            cReport.CloseRow()

                        End If

                    End If

                End If

            Next
        Next

        cReport.CloseTable()

        cReport.AddFooter(Lorbeto.App.Title)
        cReport.Show()
        RaiseEvent PrintProgress("Printing Complete")

        cSubs.NormalMouse()

        Exit Sub

' Resume Next carries on at the statement after the one that failed, so the report keeps being
' built after a logged error.
ErrorHandler:
        cLog.AddAction(Err, GetCurrentMethod())
        Resume Next
    End Sub

End Class
