' Lets the user pick chapters and prints each one's title in bold, followed by its description,
' all inside a single table cell. The report is then shown and PrintProgress is raised. On error
' the fault is logged and execution resumes at the next statement.
Imports Lorbeto.clsReport
Imports Lorbeto.App
Imports BelroZa.XMLClasses
Imports yW5Lib.Enums
Imports yW5Lib.Bases
Imports yW5Lib.Classes
Imports yWriter6.modVariables
Imports SJVars.clsShared
Public Class clsPrintChapterNotes

    Public Event PrintProgress(ProgressString As String)

    Public Sub PrintChapterNotes(ByVal cProject As yW5Lib.clsProject)

        On Error GoTo ErrorHandler

        Dim mvarText As String
        Dim mvarIndex As Integer
        Dim cChapter As yW5Lib.clsChapter
        Dim mvarTextOK As Boolean
        Dim mvarIDs As New clsCollection(Of Integer)

        ' No chapters or a cancelled picker ends the method before the busy cursor is set.
        If cProject.ChapterCount = 0 Then Exit Sub

        Dim frmPChaps As New frmPickChapters(cProject)
        frmPChaps.ShowDialog()

        If frmPChaps.Cancelled = True Then Exit Sub

        mvarIDs = frmPChaps.PickedIDs

        cSubs.BusyMouse()

        Dim cReport As New clsReport(cLog, cSettings, "Chapter Notes from " & cProject.Title)

        cReport.AddTitle()
        cReport.AddBR(2)

        cReport.OpenTable("cellpadding=5")
        cReport.OpenRow("")
        cReport.OpenCell("")

        For Each mvarID As Integer In mvarIDs
            cChapter = cProject.Chapters.ChapterByID(mvarID)

            mvarText = cChapter.DescText.Trim

            ' A blank description still prints, with a placeholder, so every picked chapter
            ' appears.
            If mvarText = "" Then
                mvarText = "No description"
            End If

            cReport.AddText("<B>" & cChapter.Title.Trim & "</B>", True)
            cReport.AddBR(1)
            cReport.AddText(mvarText, True)
            cReport.AddBR(2)
            mvarTextOK = True
        Next

        cReport.CloseCell()
        cReport.CloseRow()
        cReport.CloseTable()

        cReport.AddFooter(Lorbeto.App.Title)

        ' mvarTextOK turns True for any chapter the loop visits, so the message box appears only
        ' when no chapter IDs were picked; the cursor is restored either way.
        If mvarTextOK = True Then
            cReport.Show()
            RaiseEvent PrintProgress("Printing Complete")

        Else
            cLang.TransMsgBox("There are no chapter notes to print")
        End If

        cSubs.NormalMouse()

        Exit Sub

ErrorHandler:
        cLog.AddAction(Err, GetCurrentMethod())
        Resume Next
    End Sub

End Class
