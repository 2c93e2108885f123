' Lets the user pick among the project's location tags and prints a table of location titles
' grouped under each chosen tag. The project's tag set feeds the picker, and its selection becomes
' the outer loop. Each location is tested against one tag at a time.
Imports System
Imports System.Web
Imports Lorbeto
Imports yW5Lib
Imports SJVars
Public Class clsPrintLocPerTag

    Public Event PrintProgress(ByVal ProgressString As String)

    Public Sub PrintLocPerTag(ByVal cProject As yW5Lib.clsProject)
        On Error GoTo Err_Handler

        Dim cLoc As yW5Lib.clsLocation
        Dim IDCounter As Integer
        Dim strTag As String
        Dim colTags As BelroZa.XMLClasses.clsCollection(Of String)

        colTags = cProject.LocationTags
        ' With no tags there is nothing to pick, so the user is told and the method returns before
        ' the busy cursor is set.
        If colTags.Count = 0 Then
            clsShared.cLang.TransMsgBox("This report only works if you specify tags for one or more locations.")
            Exit Sub
        End If

        Dim frmTags As New frmPickTags(colTags)
        frmTags.ShowDialog()
        ' Closing the picker with nothing chosen also returns early, again before BusyMouse.
        If frmTags.colPickedTags.Count = 0 Then Exit Sub

        colTags = frmTags.colPickedTags

        SJVars.clsShared.cSubs.BusyMouse()

        Dim cReport As New Lorbeto.clsReport(clsShared.cLog, clsShared.cSettings, "Locations per Tag")
        cReport.AddTitle()
        cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
        cReport.AddBR(2)
        cReport.SetTableBorder(1)

        cReport.OpenTable("cellpadding=5")
        For Each strTag In colTags

            IDCounter = 0

            cReport.OpenRow("")
            ' This is the header row for the tag. Matching locations follow as single-cell rows,
            ' so a location that matches several picked tags appears once under each.
            cReport.AddCell(cReport.Bold(strTag), "align=left")
            cReport.CloseRow()

            For Each cLoc In cProject.Locations
                If cLoc.PassesTagFilter(strTag) Then
                    IDCounter += 1

                    cReport.OpenRow("")
                    cReport.AddCell(cLoc.Title)
                    cReport.CloseRow()
                End If
            Next

        Next

        cReport.CloseTable()

        cReport.AddFooter(Lorbeto.App.Title)

        cReport.Show()
        RaiseEvent PrintProgress("Printing Complete")

        SJVars.clsShared.cSubs.NormalMouse()
Exit_Sub:
Exit Sub

Err_Handler:
        ' Resume Next continues after the failed statement, so later steps, including Show and
        ' NormalMouse, still run.
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())

        Resume Next
    End Sub

End Class
