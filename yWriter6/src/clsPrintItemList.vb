' Builds a report listing every item of the project, one table row per item, with its details on
' the left and its image on the right. It then shows the report and raises PrintProgress. The
' report is filled strictly in document order: title, byline, table, header row, item rows,
' closing table, footer, and only then Show. Errors are logged and execution resumes at the next
' statement, so a failing step leaves a gap instead of stopping the report.
Imports System
Imports System.Web
Imports Lorbeto
Imports yW5Lib
Imports BelroZa
Imports SJVars
Public Class clsPrintItemList

    Public Event PrintProgress(ByVal ProgressString As String)

    Public Sub PrintItemList(ByVal cProject As yW5Lib.clsProject)
        On Error GoTo Err_Handler

        Dim cItem As yW5Lib.clsItem

        SJVars.clsShared.cSubs.BusyMouse()

        Dim cReport As New Lorbeto.clsReport(clsShared.cLog, clsShared.cSettings, "Item List for " & cProject.Title)
        cReport.AddTitle()
        cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
        cReport.AddBR(2)
        cReport.SetTableBorder(1)

        cReport.OpenTable("cellpadding=5")

        cReport.OpenRow("")
        cReport.AddCell("<b>Details</b>", cReport.Class_Header)
        cReport.AddCell("<b>Image</b>", cReport.Class_Header)
        cReport.CloseRow()

        For Each cItem In cProject.Items
            cReport.OpenRow("")
            cReport.OpenCell("")
            cReport.AddText(cReport.Bold(cItem.Title), True)
            ' Both branches end with a line break, so the Desc line always starts on its own line,
            ' whether or not an alias exists.
            If cItem.AKA <> "" Then
                cReport.AddText(" (AKA: " & cItem.AKA & ")<br />", True)
            Else
                cReport.AddBR(1)
            End If

            cReport.AddText("Desc: " & cItem.DescText & "<br />", True)
            cReport.AddText("Notes: " & cItem.Notes & "<br />", True)
            cReport.AddText("Tags: " & cItem.Tags & "<br />", True)
            cReport.CloseCell()
            cReport.OpenCell("")
            cReport.AddText("", True)
            cReport.AddImage(cProject.ImagesFolder, cItem.ImageFile)
            cReport.CloseCell()
            cReport.CloseRow()
        Next

        cReport.CloseTable()

        cReport.AddFooter(Lorbeto.App.Title)

        cReport.Show()
        RaiseEvent PrintProgress("Printing Complete")

        SJVars.clsShared.cSubs.NormalMouse()
Exit_Sub:
Exit Sub

Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())

        Resume Next

    End Sub
End Class
