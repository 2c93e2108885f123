Imports System.IO
Imports System.Windows.Forms
Imports Lorbeto
Imports Xunit

' The shared library's report, find window and update check.
Public Class LorbetoTests

    <Fact>
    Public Sub ReportBuildsTableWithFooterAndShowsIt()
        Dim cLog As New clsLog
        Dim cSettings As New clsSettings(cLog)
        ' ReportWidth sets the first table's width, 640, which TableWidth still reports after the
        ' percent width is set.
        cSettings.sSet("ReportWidth", 640)
        ' The GUID makes the saved report's file name unique per run; the "&" checks that the
        ' title is escaped as &amp; in the HTML.
        Dim Title As String = "Cast & Crew " & Guid.NewGuid.ToString("N")
        Dim cReport As New clsReport(cLog, cSettings, Title)
        cReport.AddTitle()
        ' The border setting carries over to the second table, which also opens with border='1'.
        cReport.SetTableBorder(1)
        cReport.OpenTable("cellpadding=5")
        cReport.OpenRow()
        cReport.AddCell(cReport.Bold("Name"), cReport.Class_Header)
        cReport.AddGreyCell("Tom", "")
        cReport.CloseRow()
        cReport.CloseTable()
        cReport.SetTablePercentWidth(100)
        cReport.OpenTable("")
        cReport.OpenRow()
        cReport.OpenCell("")
        ' With True as the second argument, the CRLF in the text is expected to come out as "<br
        ' />".
        cReport.AddText("line one" & vbCrLf & "line two", True)
        cReport.CloseCell()
        cReport.CloseRow()
        cReport.CloseTable()
        cReport.AddFooter("The Footer")

        Dim Html As String = cReport.ReportContent
        Assert.Contains("<title>Cast &amp; Crew", Html)
        Assert.Contains("<table border='1' width='640' align='center' cellpadding=5>", Html)
        ' Removing the line break after "<tr >" lets one string match the row whatever break
        ' follows the opening tag.
        Assert.Contains("<tr ><td class='header'><b>Name</b></td>" & vbCrLf & "<td bgcolor='#e0e0e0' >Tom</td>" & vbCrLf & "</tr>", Html.Replace("<tr >" & vbCrLf, "<tr >"))
        Assert.Contains("<table border='1' width='100%'", Html)
        Assert.Equal(640, cReport.TableWidth)
        Assert.Contains("line one<br />", Html)
        ' The regex stops after " - ", so whatever follows in the footer does not affect the
        ' match.
        Assert.Matches("</table>\s*<hr /><p class='footer'>The Footer - ", Html)
        Assert.EndsWith("</body></html>" & vbCrLf, Html)

        ' Shown: written to the temporary Reports folder and its text put in the window.
        cReport.Show()
        Dim Saved As String = Path.Combine(Path.GetTempPath, "Reports", Title & ".html")
        ' Finally deletes the report file even when an assertion fails.
        Try
            Assert.Equal(Html, File.ReadAllText(Saved))
            ' The report window is found by its title; Single fails if none or more than one is
            ' open.
            Dim Shown As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = Title)
            Assert.Contains("Tom", Shown.Controls.OfType(Of TextBox).Single.Text)
            Shown.Close()
        Finally
            File.Delete(Saved)
        End Try
    End Sub

    <Fact>
    Public Sub FindWindowRaisesWhatWasTyped()
        Dim Got As New List(Of String)
        Using Find As New frmFind(New clsLog)
            AddHandler Find.DoFind, Sub(s, c) Got.Add("find " & s & " " & c)
            AddHandler Find.DoReplaceAll, Sub(s, r, c) Got.Add("all " & s & ">" & r & " " & c)
            Find.Show()
            Find.ResetControls(False, False)
            ' With the find text empty, the click raises no event, which is why only two entries
            ' are recorded.
            Find.cmdFindNext.PerformClick()
            Find.cmbFind.Text = "needle"
            Find.chkCase.Checked = True
            Find.cmdFindNext.PerformClick()
            Find.cmbReplace.Text = "pin"
            Find.chkCase.Checked = False
            Find.cmdReplaceAll.PerformClick()
            Assert.Equal({"find needle True", "all needle>pin False"}, Got)
            ' The searched text is added to the find box's history list at position 0.
            Assert.Equal("needle", Find.cmbFind.Items(0))
            Find.ResetControls(True, True)
            ' ResetControls(True, True) hides Replace All.
            Assert.False(Find.cmdReplaceAll.Visible)
        End Using
    End Sub
End Class
