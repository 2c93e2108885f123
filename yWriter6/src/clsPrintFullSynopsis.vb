Imports System.Reflection
Imports yW5Lib
Imports BelroZa
Imports SJVars
Imports Lorbeto
''' <summary>
''' Builds a table report of the picked chapters, each followed by its scenes, then shows the report
''' and raises PrintProgress.
''' </summary>
Public Class clsPrintFullSynopsis
  Public Event PrintProgress(ByVal ProgressString As String)

  Public Sub PrintFullSynopsis(ByVal cProject As clsProject)
    ' Any failing statement is logged and execution resumes at the next one, so the report is
    ' still shown.
    On Error GoTo ErrHandler
    ' With no chapters the method returns before the picker opens, so no report is shown and no
    ' event is raised.
    If cProject.ChapterCount = 0 Then Exit Sub
    '--- Choose Chapters
    Dim ChapIDs As New XMLClasses.clsCollection(Of Integer)
    Dim F As New frmPickChapters(cProject)
    F.EnableTagFilter()
    F.EnableVPFilter()
    F.ShowDialog()
    ' Cancelling returns before BusyMouse is called, so the cursor never needs restoring on this
    ' path.
    If F.Cancelled Then
      F.Dispose()
      Exit Sub
    End If
    ' The picker stays open until the end because its WithUnused, VPID and Tags settings are read
    ' again for every scene.
    ChapIDs = F.PickedIDs
    clsShared.cSubs.BusyMouse()
    Dim cReport As New clsReport(clsShared.cLog, clsShared.cSettings, "Expanded Synopsis of " + cProject.Title)
    cReport.AddTitle()
    ' These heading lines name each active filter, matching the checks applied to every scene
    ' below.
    If F.WithUnused = False Then cReport.AddCentered("Does not include any scenes or chapters marked as 'Unused'")
    If F.VPID > 0 Then cReport.AddCentered("Only includes scenes with '" + cProject.CharByID(F.VPID).Title + "' as viewpoint character")
    If F.Tags.Trim <> "" Then cReport.AddCentered("Only includes scenes tagged with '" + F.Tags + "'")
    cReport.AddBR(2)
    cReport.OpenTable("cellpadding=5")
    ' Chapters follow the picked order. An empty chapter always gets a row, whatever the filters.
    For Each ChapID As Integer In ChapIDs
      Dim cChapter As clsChapter = cProject.Chapters.ChapterByID(ChapID)
      Dim ChapterRowAdded As Boolean = False
      If cChapter.SceneCount = 0 Then
        cReport.OpenRow("")
        cReport.AddCell(cChapter.ShortTitle(), "")
        cReport.AddCell("", "")
        cReport.AddGreyCell(cReport.Italic("No scenes in this chapter"), "")
        cReport.CloseRow()
      Else
        For I = 1 To cChapter.SceneCount
          Dim cScene As clsScene = cProject.SceneByID(cChapter.SceneIDByIndex(I))
          '--- Apply filters
          If F.WithUnused = False AndAlso cScene.Unused = True Then Continue For
          ' A VPID of 0 means no viewpoint filter.
          If F.VPID > 0 Then If F.VPID <> cScene.ViewPointID Then Continue For
          If F.Tags.Trim <> "" Then If cScene.PassesTagFilter(F.Tags) = False Then Continue For
          Dim cVPChar As clsCharacter = cProject.CharByID(cScene.ViewPointID)
          ' The chapter row is added only before the first scene that passes the filters, so a
          ' chapter whose scenes are all filtered out gets no row.
          If Not ChapterRowAdded Then
            cReport.OpenRow("")
            cReport.AddCell(cChapter.ShortTitle(), "")
            cReport.AddCell(cProject.ChapterWordcount(cChapter.ID, False) & " words<br />" & cChapter.Notes, "")
            cReport.AddCell("", "")
            ChapterRowAdded = True
            cReport.CloseRow()
          End If
          ' Each scene that passes the filters takes two rows: a heading with its title, viewpoint
          ' character and wordcount, then a row holding the description.
          cReport.OpenRow("")
          cReport.AddCell("", "")
          ' The scene's Status indexes both StatusNames and StatusColours, so the name is shown in
          ' its own colour.
          cReport.AddCell(cReport.Bold("Sc" & I) & "<br />" & cReport.FontColour(StatusNames(cScene.Status), StatusColours(cScene.Status)), "")
          cReport.AddCell(cScene.Title & "<br />" & cReport.Bold(cVPChar.Title) & " (" & cScene.Wordcount & " words)", "")
          cReport.CloseRow()
          cReport.OpenRow("")
          cReport.AddCell("", "")
          cReport.AddCell("", "")
          ' An empty description gets a grey italic placeholder, so the row is never blank.
          If cScene.DescText <> "" Then
            cReport.AddCell(cScene.DescText, "")
          Else
            cReport.AddGreyCell(cReport.Italic("No Description"), "")
          End If
          cReport.CloseRow()
        Next I
      End If
    Next
    cReport.CloseTable()
    cReport.AddFooter(Lorbeto.App.Title)
    cReport.Show()
    RaiseEvent PrintProgress("Printing Complete")
    clsShared.cSubs.NormalMouse()
    ' With On Error and Resume Next, an error above still reaches this line, so the picker is
    ' disposed.
    F.Dispose()
    Exit Sub
ErrHandler:
    clsShared.cLog.AddAction(Err, MethodBase.GetCurrentMethod)
    Resume Next
  End Sub

End Class
