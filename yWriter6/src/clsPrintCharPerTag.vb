' Lets the user choose from the tags used on characters, then prints a one-column table. Each
' chosen tag appears as a bold heading row, followed by one row for each character that passes
' that tag's filter. A character that matches several chosen tags is listed under each of them. On
' error the fault is logged and execution resumes at the next statement.
Imports Lorbeto.clsReport
Imports Lorbeto.App
Imports BelroZa.XMLClasses
Imports yW5Lib.Enums
Imports yW5Lib.Bases
Imports yW5Lib.Classes
Imports yWriter6.modVariables
Imports SJVars.clsShared
Public Class clsPrintCharPerTag

    Public Event PrintProgress(ProgressString As String)

    Public Sub PrintCharPerTag(ByVal cProject As yW5Lib.clsProject)
        On Error GoTo ErrorHandler

        Dim colTags As clsCollection(Of String) = cProject.CharTags
        Dim mvarCount As Integer

        ' With no character tags there is nothing to pick, so the user is told and no report is
        ' built.
        If colTags.Count = 0 Then
            cLang.TransMsgBox("This report only works if you specify tags for one or more characters.")
            Exit Sub
        End If

        Dim frmPTags As New frmPickTags(colTags)
        frmPTags.ShowDialog()

        ' If no tags were picked, the method ends before the busy cursor is set.
        If frmPTags.colPickedTags.Count = 0 Then Exit Sub

        colTags = frmPTags.colPickedTags

        cSubs.BusyMouse()

        Dim cReport As New clsReport(cLog, cSettings, "Chars per Tag")

        cReport.AddTitle()
        cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
        cReport.AddBR(2)
        cReport.SetTableBorder(1)
        cReport.OpenTable("cellpadding=5")
        Dim [cChar] As yW5Lib.clsCharacter

        ' Tags follow the order of the picked collection, and a tag with no matching characters
        ' still gets its heading row.
        For Each tag As String In colTags
            mvarCount = 0
            cReport.OpenRow("")
            cReport.AddCell(cReport.Bold(tag), "align=left")
            cReport.CloseRow()

            For Each [cChar] In cProject.Chars
                If [cChar].PassesTagFilter(tag) Then
                    mvarCount += 1
                    cReport.OpenRow("")
                    cReport.AddCell([cChar].Title, "")
                    cReport.CloseRow()
                End If
            Next
        Next
        cReport.CloseTable()

        cReport.AddFooter(Lorbeto.App.Title)
        cReport.Show()
        RaiseEvent PrintProgress("Printing Complete")

        cSubs.NormalMouse()

        Exit Sub

ErrorHandler:
        cLog.AddAction(Err, GetCurrentMethod())
        Resume Next
    End Sub
End Class
