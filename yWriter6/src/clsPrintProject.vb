' Prints a chosen set of chapters by collecting their IDs into a clsPrintChapter. A picker
' supplies the IDs plus tag, viewpoint and unused-scene filters. When tags are set, a chapter is
' kept only if one of its scenes passes every filter. Progress events from the chapter printer are
' relayed through this class's PrintProgress.
Imports System
Imports System.Web
Imports Lorbeto
Imports yW5Lib
Imports SJVars
Public Class clsPrintProject


    Public Event PrintProgress(ByVal ProgressString As String)


    Public Sub PrintProject(cProject As yW5Lib.clsProject)
        If cProject.ChapterCount = 0 Then Exit Sub
        Dim IDs As New BelroZa.XMLClasses.clsCollection(Of Integer)

        Dim frmChapters As New frmPickChapters(cProject)
        frmChapters.EnableTagFilter()
        frmChapters.EnableVPFilter()
        frmChapters.ShowDialog()

        If frmChapters.Cancelled = True Then Exit Sub

        IDs = frmChapters.PickedIDs

        Dim cPrt As New clsPrintChapter

        AddHandler cPrt.PrintProgress, AddressOf Progress

        RaiseEvent PrintProgress("Printing project ...")

        Dim strTags As String = frmChapters.Tags
        Dim scd As clsScene
        Dim intSC As Integer
        Dim useScene As Boolean
        Dim chapter As clsChapter

        ' Clears any leftover IDs before this run's chapters are added.
        cPrt.ClearIDs()

        SJVars.clsShared.cSubs.BusyMouse()

        Dim SceneTextOnly As Boolean = AskIfSceneTextOnly()

        For Each cID As Integer In IDs
            chapter = cProject.ChapterByID(cID)

            If strTags = "" Then
                cPrt.AddID(chapter.ID)
            Else

                useScene = False

                ' Scene indices start at 1. The loop stops at the first passing scene, since one
                ' is enough to keep the chapter.
                For intSC = 1 To chapter.SceneCount
                    scd = cProject.SceneByID(chapter.SceneIDByIndex(intSC))

                    If frmChapters.WithUnused = True Or scd.Unused = False Then

                        ' A VPID of zero or less means no viewpoint filter.
                        If (frmChapters.VPID <= 0) Or (frmChapters.VPID = scd.ViewPointID) Then

                            ' A tags string of only spaces trims to empty, so the first scene that
                            ' passes the other filters keeps the chapter.
                            If frmChapters.Tags.Trim = "" Then
                                useScene = True
                                Exit For
                            Else
                                If scd.PassesTagFilter(frmChapters.Tags) Then
                                    useScene = True
                                    Exit For

                                End If

                            End If
                        End If
                    End If
                Next

                If useScene = True Then
                    cPrt.AddID(chapter.ID)
                End If

            End If

        Next

        cPrt.PrintChapters(cProject, SceneTextOnly, frmChapters.Tags, frmChapters.VPID)

        RemoveHandler cPrt.PrintProgress, AddressOf Progress

    End Sub

    Private Sub Progress(ByVal ProgressString As String)
        RaiseEvent PrintProgress(ProgressString)
    End Sub


End Class
