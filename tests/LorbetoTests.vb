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
        cSettings.sSet("ReportWidth", 640)
        Dim Title As String = "Cast & Crew " & Guid.NewGuid.ToString("N")
        Dim cReport As New clsReport(cLog, cSettings, Title)
        cReport.AddTitle()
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
        cReport.AddText("line one" & vbCrLf & "line two", True)
        cReport.CloseCell()
        cReport.CloseRow()
        cReport.CloseTable()
        cReport.AddFooter("The Footer")

        Dim Html As String = cReport.ReportContent
        Assert.Contains("<title>Cast &amp; Crew", Html)
        Assert.Contains("<table border='1' width='640' align='center' cellpadding=5>", Html)
        Assert.Contains("<tr ><td class='header'><b>Name</b></td>" & vbCrLf & "<td bgcolor='#e0e0e0' >Tom</td>" & vbCrLf & "</tr>", Html.Replace("<tr >" & vbCrLf, "<tr >"))
        Assert.Contains("<table border='1' width='100%'", Html)
        Assert.Equal(640, cReport.TableWidth)
        Assert.Contains("line one<br />", Html)
        Assert.Matches("</table>\s*<hr /><p class='footer'>The Footer - ", Html)
        Assert.EndsWith("</body></html>" & vbCrLf, Html)

        ' Shown: written to the temporary Reports folder and its text put in the window.
        cReport.Show()
        Dim Saved As String = Path.Combine(Path.GetTempPath, "Reports", Title & ".html")
        Try
            Assert.Equal(Html, File.ReadAllText(Saved))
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
            Find.cmdFindNext.PerformClick()
            Find.cmbFind.Text = "needle"
            Find.chkCase.Checked = True
            Find.cmdFindNext.PerformClick()
            Find.cmbReplace.Text = "pin"
            Find.chkCase.Checked = False
            Find.cmdReplaceAll.PerformClick()
            Assert.Equal({"find needle True", "all needle>pin False"}, Got)
            Assert.Equal("needle", Find.cmbFind.Items(0))
            Find.ResetControls(True, True)
            Assert.False(Find.cmdReplaceAll.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub UpdaterReportsNewerVersionAndDownloads()
        Dim Folder As String = AppContext.BaseDirectory
        Do Until Directory.Exists(Path.Combine(Folder, "stubs", "update-server"))
            Folder = Path.GetDirectoryName(Folder)
        Loop
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port As Integer = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
        Dim Server As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server --bind 127.0.0.1 " & Port) With {
            .WorkingDirectory = Path.Combine(Folder, "stubs", "update-server"), .UseShellExecute = False, .RedirectStandardError = True})
        Dim Target As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N"))
        Try
            Dim Base As String = "http://127.0.0.1:" & Port & "/"
            For i As Integer = 1 To 100
                Try
                    Using New Net.Sockets.TcpClient("127.0.0.1", Port)
                    End Using
                    Exit For
                Catch ex As Net.Sockets.SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            Dim cLog As New clsLog
            Dim Updater As New frmUpdater(New clsSettings(cLog), cLog, False)
            Dim Got As New List(Of String)
            AddHandler Updater.NewVersionAvailable, Sub(v) Got.Add("new " & v)
            AddHandler Updater.InstallFile, Sub(f, n) Got.Add("install " & Path.Combine(f, n))
            AddHandler Updater.Finished, Sub() Got.Add("finished")
            Dim Answer As New Timer With {.Interval = 200}
            AddHandler Answer.Tick, Sub()
                                        If Not Updater.Visible Then Exit Sub
                                        Answer.Stop()
                                        Assert.Contains("only on this machine", Updater.Controls.OfType(Of TextBox).Single.Text)
                                        Updater.Controls.OfType(Of Button).Single(Function(b) b.Text = "Download").PerformClick()
                                    End Sub
            Answer.Start()
            Assert.True(Updater.DoCheckNow)
            Updater.CheckForUpdate(False, Base & "yWriter6Version.txt", Base & "yWriter6Details.html", "yWriter6Upd.exe", Target, "6.0.0.0", "yWriter6")

            Dim Downloaded As String = Path.Combine(Target, "yWriter6Upd.exe")
            Assert.Equal({"new yWriter6 99.0.0.0", "install " & Downloaded, "finished"}, Got)
            Assert.Equal(File.ReadAllText(Path.Combine(Folder, "stubs", "update-server", "yWriter6Upd.exe")), File.ReadAllText(Downloaded))
            Assert.False(Updater.DoCheckNow)
        Finally
            Server.Kill()
            If Directory.Exists(Target) Then Directory.Delete(Target, True)
        End Try
    End Sub
End Class
