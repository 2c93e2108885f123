' Builds HTML reports of scenes from a project, showing either the scene text alone or the text
' preceded by a gray italic header with chapter, characters, locations, items, custom fields and
' goal data. Callers either queue scene IDs with AddID and then call PrintScenes, which walks the
' queue in insertion order and clears it when done, or print one scene with PrintScene or
' PrintSceneToFile. Every path ends in LocalPrintSceneText, which converts the scene's RTF to HTML
' and appends it to the report being built. PrintProgress is raised for each scene that gets a
' header and once when a shown report is complete.
Imports System.IO
Imports yW5Lib
Imports BelroZa
Imports SJVars.clsShared

Public Class clsPrintScene

    ' Prints one or more scenes including text
    Public Event PrintProgress(ByVal ProgressString As String)
    ''' <summary>
    ''' One converter is created per instance from the global log and settings and is reused by
    ''' LocalPrintSceneText for every scene.
    ''' </summary>
    Dim RTFToText As New Lorbeto.clsRTF(cLog, cSettings)
    ''' <summary>
    ''' Queue of scene IDs filled by AddID and consumed by PrintScenes, which empties it after
    ''' showing the report; a Collection added to without keys keeps duplicates, so an ID added
    ''' twice is printed twice.
    ''' </summary>
    Private mvarIDs As Collection

    Public Sub New()
        mvarIDs = New Collection
    End Sub

    Public Sub ClearIDs()
        mvarIDs.Clear()
    End Sub

    Public Sub AddID(ID As Integer)
        mvarIDs.Add(ID)
    End Sub

    ''' <summary>
    ''' Writes one scene's HTML text, with no header, to ExportFilename and returns True; any
    ''' exception from the lookup, conversion or write is logged and the function returns False
    ''' instead of throwing.
    ''' </summary>
    Public Function PrintSceneToFile(ByVal cProject As clsProject, ByVal ExportFilename As String, ByVal ScID As Integer) As Boolean

        Dim cScene As clsScene
        ' Purpose : prints the given scene in the current project
        ' Called by : Class
        Dim MyReport As Lorbeto.clsReport ' Local text object

        PrintSceneToFile = False

        Try
            ' load what we need
            cScene = cProject.SceneByID(ScID)

            ' The report gets an empty title and is never shown; only its accumulated content is
            ' written to the file.
            MyReport = New Lorbeto.clsReport(cLog, cSettings, "")
            LocalPrintSceneText(cProject, MyReport, cScene)
            cFile.WriteTextFile(ExportFilename, MyReport.ReportContent, False)

            Return True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Prints every queued ID into one report. In text-only mode the scenes simply follow each
    ''' other, while otherwise each gets its header table and a page break is placed between scenes
    ''' but not after the last, e.g. with three IDs breaks follow the first and second only.
    ''' </summary>
    Public Sub PrintScenes(ByVal cProject As yW5Lib.clsProject, ByVal TextOnly As Boolean)
        ' currently used for printing a selection of scenes

        Dim MySect As Integer
        Dim MyReport As Lorbeto.clsReport
        Dim cScene As yW5Lib.clsScene

        MyReport = New Lorbeto.clsReport(cLog, cSettings, "Selected Scenes in " + cProject.Title)
        cSubs.BusyMouse()

        MySect = 0
        ' MySect counts the scenes handled so far so that the last one can be recognised.
        For Each k As Integer In mvarIDs
            MySect = MySect + 1
            If TextOnly Then
                cScene = cProject.SceneByID(k)
                LocalPrintSceneText(cProject, MyReport, cScene)
            Else
                LocalPrintScene(cProject, k, MyReport)
                If MySect < mvarIDs.Count Then
                    MyReport.AddText(MyReport.PageBreakCode, True)
                End If
            End If

        Next
        cSubs.NormalMouse()
        MyReport.AddFooter(Lorbeto.App.Title)
        MyReport.Show()
        RaiseEvent PrintProgress("Printing Complete")

        ' Because the queue is cleared here, each batch must be queued again before the next call.
        mvarIDs.Clear()
    End Sub

    ''' <summary>
    ''' Creates a standalone report titled after the scene, lets the overload below fill it, then
    ''' adds the footer and shows it.
    ''' </summary>
    Public Sub PrintScene(ByVal cProject As clsProject, ByVal ScID As Integer, ByVal TextOnly As Boolean)
        Dim MyReport As Lorbeto.clsReport
        ' Purpose : prints the given scene in the current project
        ' Called by : by links

        MyReport = New Lorbeto.clsReport(cLog, cSettings, cProject.SceneByID(ScID).Title)
        cSubs.BusyMouse()
        PrintScene(MyReport, cProject, ScID, TextOnly)

        cSubs.NormalMouse()

        MyReport.AddFooter(Lorbeto.App.Title)
        MyReport.Show()
        RaiseEvent PrintProgress("Printing Complete")

    End Sub
    ''' <summary>
    ''' Appends one scene to a report the caller owns and adds no footer and no Show, so a caller
    ''' can combine several scenes in one report.
    ''' </summary>
    Public Sub PrintScene(ByRef Report As Lorbeto.clsReport, ByVal cProject As clsProject, ByVal ScID As Integer, ByVal TextOnly As Boolean)
        Dim cScene As yW5Lib.clsScene
        ' Purpose : prints the given scene in the current project
        ' Called by : by links

        If TextOnly Then
            cScene = cProject.SceneByID(ScID)
            LocalPrintSceneText(cProject, Report, cScene)
        Else
            LocalPrintScene(cProject, ScID, Report)
        End If

    End Sub

    ''' <summary>
    ''' Wraps the scene in a single-cell table: a gray italic block with chapter position,
    ''' viewpoint, other characters, locations, items, the four custom fields, goal data and
    ''' description, then a rule and the scene text.
    ''' </summary>
    Private Sub LocalPrintScene(ByVal cProject As yW5Lib.clsProject, ByVal ScID As Integer, ByRef Report As Lorbeto.clsReport)
        ' currently used to print one or a selection of scenes
        Dim I As Integer, cChap As yW5Lib.clsChapter
        Dim cScene As yW5Lib.clsScene
        ' Purpose: Prints a scene from the project file.

        cScene = cProject.SceneByID(ScID)
        cChap = cProject.ChapterByID(cScene.BelongsToChID)

        RaiseEvent PrintProgress("Printing Scene ID " & ScID)

        ' Indicate if scene or chapter is unused
        Report.OpenTable("")
        Report.OpenRow("")
        Report.OpenCell("")
        Report.AddBR()
        Report.AddText("<i><font color='gray'>", True)
        Report.AddText("<hr>", True)

        ' A scene is labelled UNUSED when either the scene itself or its chapter is marked unused.
        If cScene.Unused Or cProject.ChapterByID(cScene.BelongsToChID).Unused Then
            Report.AddText("UNUSED Scene: " & Report.Bold(cScene.Title), True)
        Else
            Report.AddText("Title: " & Report.Bold(cScene.Title), True)
        End If
        Report.AddBR()
        Report.AddText("Chapter: " & Report.Bold(cChap.Title) & ", Scene # " & Report.Bold(cChap.SceneIndex(cScene.ID)), True)
        Report.AddBR()
        Report.AddText("Viewpoint: " & Report.Bold(cProject.CharByID(cScene.ViewPointID).Title), True)
        ' The list is 1-based and index 1 is skipped, so with CharCount 3 only characters 2 and 3
        ' are listed, joined by one comma; with one or no character the line is omitted.
        If cScene.CharCount > 1 Then
            Report.AddText(".  Also Present: ", True)
            For I = 2 To cScene.CharCount
                Report.AddText(cProject.CharByID(cScene.CharID(I)).Title, True)
                If I < cScene.CharCount Then Report.AddText(", ", True)
            Next I
        End If

        Report.AddBR()
        If cScene.LocationCount > 0 Then

            Report.AddText("Location(s): ", True)
            For I = 1 To cScene.LocationCount
                Report.AddText(cProject.LocationByID(cScene.LocationID(I)).Title, True)
                If I < cScene.LocationCount Then Report.AddText(", ", True)
            Next I
            Report.AddBR()
        End If

        If cScene.ItemCount > 0 Then

            Report.AddText("Item(s): ", True)
            For I = 1 To cScene.ItemCount
                Report.AddText(cProject.ItemByID(cScene.ItemID(I)).Title, True)
                If I < cScene.ItemCount Then Report.AddText(", ", True)
            Next I
            Report.AddBR()
        End If

        ' All four custom fields are always printed, each with its project-wide title and this
        ' scene's value, on one comma-separated line.
        For I = 1 To 4
            Report.AddText(((cProject.FieldTitle(I)) + ": " + Format(cScene.Field(I), "")), True)
            If I < 4 Then
                Report.AddText(", ", True)
            End If
        Next
        Report.AddBR()

        ' data for reaction scenes
        If cScene.ReactionScene Then
            ' Reaction scenes show the same Goal, Conflict and Outcome values under the labels
            ' Reaction, Dilemma and Decision; an empty value is left out together with its line
            ' break.
            If Not (cScene.Goal = "") Then
                Report.AddText(cLang.GetTranslation("Reaction: ") + Report.Bold(cScene.Goal), True)
                Report.AddBR()
            End If
            If Not (cScene.Conflict = "") Then
                Report.AddText(cLang.GetTranslation("Dilemma: ") + Report.Bold(cScene.Conflict), True)
                Report.AddBR()
            End If
            If Not (cScene.Outcome = "") Then
                Report.AddText(cLang.GetTranslation("Decision: ") + Report.Bold(cScene.Outcome), True)
                Report.AddBR()
            End If

        Else ' data for action scenes
            If Not (cScene.Goal = "") Then
                Report.AddText(cLang.GetTranslation("Goal: ") + Report.Bold(cScene.Goal), True)
                Report.AddBR()
            End If
            If Not (cScene.Conflict = "") Then
                Report.AddText(cLang.GetTranslation("Conflict: ") + Report.Bold(cScene.Conflict), True)
                Report.AddBR()
            End If
            If Not (cScene.Outcome = "") Then
                Report.AddText(cLang.GetTranslation("Outcome: ") + Report.Bold(cScene.Outcome), True)
                Report.AddBR()
            End If
        End If


        ' The scene's RTF filename is shown only for projects that are not V6 files.
        If Not cProject.V6File Then
            Report.AddText(("Scene Filename: " + Report.Bold(cScene.RTFFilename)), True)
            Report.AddBR()
        End If

        ' A description that is only whitespace is skipped entirely.
        If Not (cScene.DescText.Trim = "") Then
            Report.AddBR()
            Report.AddText(("Desc: " + cScene.DescText), True)
            Report.AddBR(2)
        End If
        Report.AddText("</i></font>", True)
        Report.AddText("<hr><br />", True)
        LocalPrintSceneText(cProject, Report, cScene) ' print the scene text
        Report.AddBR(2)
        Report.CloseCell()
        Report.CloseRow()
        Report.CloseTable()
        Exit Sub

ErrHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Gets the scene's RTF with project variables parsed for HTML export, converts it to HTML,
    ''' removes trailing line breaks and surrounding whitespace, and appends the result to the
    ''' report.
    ''' </summary>
    Private Sub LocalPrintSceneText(ByVal cProject As yW5Lib.clsProject, ByRef Report As Lorbeto.clsReport, ByRef cScene As yW5Lib.clsScene)
        Dim MyRTFText As String
        Dim MyHtmlText As String
        cSettings.sGet("EditorFontName", "Segoe UI")
        cSettings.sGet("EditorFontSize", 10.0F)

        MyRTFText = modSubs.RTFWithParsedVars(cProject, cScene, eFinalExportType.Html)

        MyHtmlText = RTFToText.RtfToHTML(MyRTFText, False)

        cText.RemoveCRLFFromEnd(MyHtmlText)
        MyHtmlText = MyHtmlText.Trim

        Report.AddText(MyHtmlText, False)

    End Sub

End Class
