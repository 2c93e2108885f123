' Holds the data types behind a scene editor and a scene-list printer. clsScenesEditor only
' declares events for a finished edit, a switch to another scene and a request to create a scene.
' clsSceneCard ties a scene ID to a grid position, a VPID and a picture box, and clsSceneCards
' keeps those cards keyed by the scene ID text. clsPrintSceneList asks the user to pick chapters,
' then builds a report table of their scenes.
Imports SJVars
Imports BelroZa.XMLClasses
Imports yW5Lib

Public Class clsScenesEditor

    Public Event FinishedEdit(ByVal ScID As Integer)
    Public Event EditDifferentScene(ByVal NewScID As Integer, ByVal WhichTab As Integer, ByVal SearchString As String)
    Public Event CreateScene(ByVal BelongsToChID As Integer, ByVal InsertBeforeScID As Integer, ByVal InsertAfterScID As Integer)

End Class

Public Class clsSceneCard

    Public ScID As Integer
    Public Row As Integer
    Public Col As Integer
    Public VPID As Integer
    Public picScene As PictureBox
End Class

Public Class clsSceneCards
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' VB Collection, so positions start at 1 and keys are strings.
    ''' </summary>
    Dim mvarCards As New Collection

    Public Sub Clear()
        mvarCards.Clear()
    End Sub

    Public Function Count() As Integer
        Count = mvarCards.Count
    End Function

    Public Function Contains(ByVal ID As String) As Boolean
        ' <True> if card with ID exists
        Contains = mvarCards.Contains(ID)
    End Function

    ''' <summary>
    ''' Collection.Add throws on a duplicate key, so an existing card for the same scene is removed
    ''' first; the new card then goes to the end and its index changes.
    ''' </summary>
    Public Sub Add(ByRef SceneCard As clsSceneCard)
        Dim key As String = CStr(SceneCard.ScID)
        If mvarCards.Contains(key) Then  ' object with same ID already added
            mvarCards.Remove(key)
        End If
        mvarCards.Add(SceneCard, key)
    End Sub

    ''' <summary>
    ''' Index counts from 1; an out-of-range index is caught and gives Nothing.
    ''' </summary>
    Public Function ItemByIndex(ByVal Index As Integer) As clsSceneCard
        ' <Nothing> if not exists
        Try : ItemByIndex = CType(mvarCards.Item(Index), clsSceneCard)
        Catch ex As Exception
            ItemByIndex = Nothing
        End Try
    End Function

    ''' <summary>
    ''' A String argument is looked up as a key, so "3" finds the card for scene 3, not the third
    ''' card.
    ''' </summary>
    Public Function ItembyID(ByVal ID As String) As clsSceneCard
        ' <Nothing> if not exists
        Try : ItembyID = CType(mvarCards.Item(ID), clsSceneCard)
        Catch ex As Exception
            ItembyID = Nothing
        End Try
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mvarCards.GetEnumerator
    End Function

End Class

Friend Class clsListEntry

    Public Title As String
    Public ID As Integer
    Public SortOrder As Integer
End Class

Public Class clsPrintSceneList

    Public Event PrintProgress(ByVal ProgressString As String)

    '***************************************************************
    ' PrintSceneList() - prints list of chapter titles and selected properties
    Public Sub PrintSceneList(ByVal cProject As clsProject)
        Dim Printed As Boolean
        ' Any error is logged and execution resumes at the next statement, so a failure can leave
        ' a partial report.
        On Error GoTo PSL_Error
        ' With no chapters the method returns before the dialog opens.
        If cProject.ChapterCount = 0 Then Exit Sub

        Dim frmPick As frmPickChapters
        frmPick = New frmPickChapters(cProject)
        frmPick.ShowDialog()
        ' Cancelling disposes the dialog and returns before the busy cursor is set.
        If frmPick.Cancelled Then frmPick.Dispose() : Exit Sub
        Dim cIDs As clsCollection(Of Integer) = frmPick.PickedIDs

        clsShared.cSubs.BusyMouse()

        Dim cRep As New Lorbeto.clsReport(clsShared.cLog, clsShared.cSettings, "Scene List from " & cProject.Title)
        cRep.AddTitle()
        cRep.AddBR(2)
        cRep.OpenTable("cellpadding=5")

        Dim Chapter As clsChapter
        Dim Scene As clsScene
        Dim Index As Integer, IDx As Integer, HasScenes As Boolean
        For Each IDx In cIDs
            Chapter = cProject.Chapters.ChapterByID(IDx)
            ' Unused chapters and scenes are skipped unless the dialog asked to include them.
            If frmPick.WithUnused Or Not CBool(Chapter.Unused) Then
                HasScenes = False
                For Index = 1 To Chapter.SceneCount
                    Scene = cProject.SceneByID(Chapter.SceneIDByIndex(Index))
                    If frmPick.WithUnused Or Not CBool(Scene.Unused) Then
                        cRep.OpenRow("")

                        ' The chapter title fills only the first row; later scenes of that chapter
                        ' get an empty first cell.
                        If Not HasScenes Then
                            cRep.AddCell(Chapter.ShortTitle, "width=10%")
                            HasScenes = True
                        Else
                            cRep.AddCell("", "")
                        End If

                        cRep.OpenCell("")
                        ' Index is the scene's position in the chapter, so skipped unused scenes
                        ' leave gaps, e.g. 1), 3).
                        cRep.AddText("<B>" & Index & ")</B> ", True)
                        cRep.AddText(Scene.Title & "<br />", True)

                        ' Only projects that are not V6 get a link to the scene's RTF file.
                        If cProject.V6File = False Then
                            cRep.AddText("File: <a href='file:///" & yW5Lib.modSubs.RTFPathV5(cProject.ProjectPath) & "\" & Scene.RTFFilename & "'>" & Scene.RTFFilename & "</a>", True)
                        End If

                        cRep.CloseCell()

                        cRep.CloseRow()

                        Printed = True
                    End If
                Next
            End If
        Next
        ' Disposed only after the loop, which reads WithUnused on every pass.
        frmPick.Dispose()
        cRep.CloseTable()
        cRep.AddFooter(Lorbeto.App.Title)
        ' Printed becomes True only once a row is written; otherwise a message replaces an empty
        ' report.
        If Printed = True Then
            cRep.Show()
            RaiseEvent PrintProgress("Printing Complete")
        Else
            clsShared.cLang.TransMsgBox("There are no scenes to print")
        End If

        clsShared.cSubs.NormalMouse()
        Exit Sub
PSL_Error:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub


End Class
