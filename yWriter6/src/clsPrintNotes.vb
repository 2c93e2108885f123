' Prints project notes as a two-column table of title and description. PrintNoteList gathers the
' ID of every note in project order and hands the IDs to PrintNotes. PrintNotes can also be called
' directly with any chosen set of IDs, and it resolves each ID back to a note through NoteByID.
Imports System
Imports System.Web
Imports Lorbeto
Imports yW5Lib
Imports SJVars

Public Class clsPrintNotes

    Public Event PrintProgress(ByVal ProgressString As String)

    Public Sub PrintNoteList(ByVal cProject As yW5Lib.clsProject)
        ' An untyped VB Collection, matching the parameter type of PrintNotes.
        Dim colNoteIDs As New Collection

        For Each cNote As yW5Lib.clsNote In cProject.Notes
            colNoteIDs.Add(cNote.ID)
        Next

        PrintNotes(cProject, colNoteIDs)
    End Sub

    Public Sub PrintNotes(ByVal cProject As yW5Lib.clsProject, ByVal NoteIDs As Collection)
        On Error GoTo Err_Handler
        Dim NoteID As Integer
        Dim cNote As yW5Lib.clsNote

        SJVars.clsShared.cSubs.BusyMouse()

        Dim cReport As New Lorbeto.clsReport(clsShared.cLog, clsShared.cSettings, "Project Notes")
        cReport.AddTitle()
        cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
        cReport.AddBR(2)
        cReport.SetTableBorder(1)

        cReport.OpenTable("cellpadding=5")

        cReport.OpenRow("")
        cReport.AddCell("<b>Title</b>", cReport.Class_Header)
        cReport.AddCell("<b>Description</b>", cReport.Class_Header)
        cReport.CloseRow()

        For Each NoteID In NoteIDs
            cNote = cProject.NoteByID(NoteID)
            ' IDs with no matching note are skipped, so a stale ID only drops its own row.
            If Not cNote Is Nothing Then
                cReport.OpenRow("")
                cReport.AddCell(cNote.Title)
                cReport.AddCell(cNote.DescText)
                cReport.CloseRow()
            End If
        Next

        cReport.CloseTable()

        cReport.AddFooter(Lorbeto.App.Title)

        cReport.Show()
        RaiseEvent PrintProgress("Printing Complete")

        SJVars.clsShared.cSubs.NormalMouse()
Exit_Sub:
Exit Sub

Err_Handler:
        ' Logged errors continue at the next statement, so Show and NormalMouse still run after a
        ' failed row.
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())

        Resume Next
    End Sub

End Class
