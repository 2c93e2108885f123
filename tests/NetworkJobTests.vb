Imports System.IO
Imports System.Windows.Forms
Imports Xunit

' Mail, FTP and collaboration jobs from the main window, against Debian's SMTP and FTP servers and
' the program's own collaboration host on 127.0.0.1.
Public Class NetworkJobTests
    Implements IDisposable

    ' Starts Debian's servers as the comms tests do, and stops them.
    Private ReadOnly Comms As New CommsTests

    ''' <summary>
    ''' xUnit disposes the test class after each test, so disposing Comms here stops every server
    ''' that the test started through StartServer.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Comms.Dispose()
    End Sub

    ''' <summary>
    ''' Args is a format string whose {0} receives a port from FreePort. For example, "-p {0}" with
    ''' a free port 40000 becomes "-p 40000". Callers use the returned number as the port of the
    ''' server they configure.
    ''' </summary>
    Private Function StartServer(Args As String) As Integer
        Dim Port As Integer = CommsTests.FreePort()
        Return Comms.StartServer(String.Format(Args, Port), Port)
    End Function

    ' Opens each menu in turn, as the user does, and clicks the last item.
    Private Shared Sub Click(ParamArray Items() As ToolStripMenuItem)
        ' Every menu but the last is opened so that the last item can be reached, as it is when
        ' the user clicks. With one item, Take(0) opens nothing. With no items, Last throws, so at
        ' least one item is needed.
        For Each Item As ToolStripMenuItem In Items.Take(Items.Length - 1)
            Item.ShowDropDown()
        Next
        Items.Last.PerformClick()
        ' The main window's pending messages from the click are handled before the caller checks
        ' messages, status text or files.
        Application.DoEvents()
    End Sub

    ' Runs Act inside the modal form T once it shows, so that Act may open the form's own dialogs.
    Private Shared Sub Inside(Of T As Form)(Program As ProgramWindow, Act As Action(Of T))
        ' The answer handler only queues Act with BeginInvoke, so Act runs later from the shown
        ' form's own message loop rather than inside the handler. This lets Act click items that
        ' open further modal dialogs, which earlier Answer calls then handle.
        Program.Answer(Of T)(Sub(f) f.BeginInvoke(Sub() Act(f)))
    End Sub

    ' Sets up the mail server from Tools, Backups, Configure SMTP Server.
    Private Shared Sub ConfigureMailServer(Program As ProgramWindow, Port As Integer, Press As String)
        ' The answer is registered before the menu click, because the server dialog opens inside
        ' Click and must be filled in before Click can return.
        Program.Answer(Of TaldeFen.frmEditServer)(Sub(f)
                                                      f.txtTitle.Text = "Local"
                                                      f.txtAddress.Text = "127.0.0.1"
                                                      f.txtPort.Text = CStr(Port)
                                                      ' "Ok" keeps the entered server and "Cancel" drops
                                                      ' it. MailServerIsKeptInTheDataFolder uses both and
                                                      ' expects only the first one.
                                                      ProgramWindow.Press(f, Press)
                                                  End Sub)
        Dim m = Program.Main
        Click(m.mnuTools, m.mnuBackupMenu, m.ConfigureSMTPServerToolStripMenuItem)
    End Sub

    <Fact>
    Public Sub MailServerIsKeptInTheDataFolder()
        Using Program As New ProgramWindow(MakeNovel())
            ConfigureMailServer(Program, 2525, "Ok")
            ConfigureMailServer(Program, 2626, "Cancel")
            ' The servers are read back from MailServers.xml in the data folder with a separate
            ' clsServers, so the check goes by what was written to disk.
            Dim cServers As New TaldeFen.clsServers(Path.Combine(Program.DataPath, "MailServers.xml"))
            Assert.True(cServers.LoadServers())
            ' Single fails unless exactly one server was stored, so the cancelled 2626 entry must
            ' not appear beside the 2525 one.
            Dim cServ As TaldeFen.clsServer = cServers.Servers.Cast(Of TaldeFen.clsServer).Single
            Assert.Equal({"Local", "127.0.0.1", "2525"}, {cServ.Title, cServ.Address, CStr(cServ.Port)})
        End Using
    End Sub

    ' The program run as a user starts it: an error that a handler leaves unhandled is shown, and
    ' the program goes on, or ends when the user quits. Start Server on a port in use fails so.
    <Fact>
    Public Sub StartServerOnAPortInUseShowsTheErrorAndGoesOnOrQuits()
        ' The whole run is made twice, once for each button of the error window, and each run has
        ' its own project, busy port and program process.
        For Each Choice As String In {"&Ignore", "&Abort"}
            Dim ProjectFile As String = MakeNovel()
            ' The project is saved with collaboration turned on and then unlocked, before the
            ' separate program process opens the same file.
            Dim cShared As New yW5Lib.clsProject
            cShared.Load(ProjectFile, True)
            cShared.Collab = True
            cShared.CriticalSave()
            cShared.UnlockProject(ProjectFile)
            ' Port 0 lets the system pick a free port. The started listener holds it, so the
            ' program's server meets a port already in use when it starts on it.
            Dim Busy As New Net.Sockets.TcpListener(Net.IPAddress.Any, 0)
            Busy.Start()
            Try
                ' The project path is quoted so that a path with spaces stays one argument.
                ' ServerPort is set to the busy listener's port.
                Using Program As New ProjectJobTests.ProgramProcess("""" & ProjectFile & """", "ServerPort=" & CType(Busy.LocalEndpoint, Net.IPEndPoint).Port, Collab:=True)
                    ' Tools, Collaboration, and a click on the newest menu's first item, Start Server
                    ' (Mono would end the program on an error in an item chosen with the keyboard).
                    ProjectJobTests.ProgramProcess.Keys("Novel by A. Writer", "alt+t", "Up", "Up", "Up", "Up", "Up", "Up", "Right")
                    ' The search output is split on line feeds and the last id is taken, on the
                    ' view that the last visible unnamed window is the submenu just opened.
                    Dim Submenu As String = ProjectJobTests.ProgramProcess.XDoTool("search --onlyvisible --name """"").Split(CChar(vbLf)).Last
                    ' The pointer moves to 20,10 inside that submenu window and clicks there,
                    ' which is where its first item lies.
                    ProjectJobTests.ProgramProcess.XDoTool("mousemove --window " & Submenu & " 20 10 click 1")
                    ' The error's window: Ignore goes on, Abort quits.
                    Assert.True(ProjectJobTests.ProgramProcess.ClickOn(Choice))
                    If Choice = "&Abort" Then
                        ' After Abort, the process must have exited within 30 seconds.
                        Assert.True(Program.Running.WaitForExit(30000))
                    Else
                        ' The one-second pause gives the program time to act on Ignore before the
                        ' test checks that its window is still there and the process still runs.
                        Threading.Thread.Sleep(1000)
                        Assert.NotEqual("", ProjectJobTests.ProgramProcess.FindWindow("Novel by A. Writer"))
                        Assert.False(Program.Running.HasExited)
                    End If
                End Using
            Finally
                ' The busy port is released even when an assertion fails, so the next choice's run
                ' can take a port of its own.
                Busy.Stop()
            End Try
        Next
    End Sub

    <Fact>
    Public Sub BackupAddressMustHoldAnAt()
        Using Program As New ProgramWindow(MakeNovel())
            Dim m = Program.Main
            ' The first answer gives a valid address. The second gives one without @, which must
            ' be refused while the stored address stays unchanged.
            Program.AnswerMessage("Enter the email address", "OK", Input:="writer@example.org")
            Click(m.mnuTools, m.mnuBackupMenu, m.ConfigureRecipientEmailToolStripMenuItem)
            Program.AnswerMessage("Enter the email address", "OK", Input:="writer.example.org")
            Click(m.mnuTools, m.mnuBackupMenu, m.ConfigureRecipientEmailToolStripMenuItem)
            Assert.Contains(Program.Messages, Function(s) s.Contains("Email address must contain @"))
            ' The address read from the shared settings must still be the one from the first
            ' answer.
            Assert.Equal("writer@example.org", SJVars.clsShared.cSettings.sGet("EmailBackupAddr", ""))
        End Using
    End Sub

    <Fact>
    Public Sub BackupIsMailedToTheBackupAddress()
        Dim sMail As String = Path.Combine(NewFolder(), "mail")
        ' The aiosmtpd Mailbox handler stores each mail it receives in a Maildir at sMail, so
        ' received messages are found under its "new" folder.
        Dim nPort As Integer = StartServer("-m aiosmtpd -n -l 127.0.0.1:{0} -c aiosmtpd.handlers.Mailbox " & sMail)
        ' The starting address "writer@example" has an @ but no dot. Once a server exists, this is
        ' what makes the second backup attempt fail with "must contain @ and .".
        Using Program As New ProgramWindow(MakeNovel(), "EmailBackupAddr=writer@example")
            Dim m = Program.Main
            Click(m.mnuTools, m.mnuBackupMenu, m.BackupToEmailToolStripMenuItem)
            ' With no mail server configured, the backup stops with this message before the
            ' address is checked.
            Assert.Contains(Program.Messages, Function(s) s.Contains("Please set up a mail server first"))
            ConfigureMailServer(Program, nPort, "Ok")
            Click(m.mnuTools, m.mnuBackupMenu, m.BackupToEmailToolStripMenuItem)
            Assert.Contains(Program.Messages, Function(s) s.Contains("must contain @ and ."))

            Program.AnswerMessage("Enter the email address", "OK", Input:="writer@example.org")
            Click(m.mnuTools, m.mnuBackupMenu, m.ConfigureRecipientEmailToolStripMenuItem)
            Click(m.mnuTools, m.mnuBackupMenu, m.BackupToEmailToolStripMenuItem)
            Assert.Equal("Email sent", m.tssStatus.Text)
            ' Single requires exactly one delivered message at this point.
            Dim sReceived As String = File.ReadAllText(Directory.GetFiles(Path.Combine(sMail, "new")).Single)
            Dim sZip As String = Program.Project.TodaysBackupFilename(True)
            Assert.Contains("To: writer@example.org", sReceived)
            Assert.Contains(Path.GetFileName(sZip), sReceived)
            ' The attachment's Base64 text is wrapped over several lines in the mail. Line breaks
            ' are removed before looking for the whole encoded zip.
            Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(sZip)), sReceived.Replace(vbCr, "").Replace(vbLf, ""))
            ' A second backup in the same run rewrites the zip that the first one sent.
            Click(m.mnuTools, m.mnuBackupMenu, m.BackupToEmailToolStripMenuItem)
            ' The second backup must arrive as a second message, so the Maildir then holds two
            ' files.
            Assert.Equal(2, Directory.GetFiles(Path.Combine(sMail, "new")).Length)
        End Using
    End Sub

    ' Answers the next site dialog (of Add Site or Edit Selected) with these fields and Button.
    Private Shared Sub AnswerSite(Program As ProgramWindow, Name As String, Address As String, Password As String, Button As String)
        ' The login is always "writer" and the destination always "/backups/".
        ' BackupIsUploadedToTheChosenSite relies on both, through its FTP user and the backups
        ' folder it creates.
        Program.Answer(Of FTPUpload.frmSite)(Sub(f)
                                                 f.txtName.Text = Name
                                                 f.txtAddress.Text = Address
                                                 f.txtLogin.Text = "writer"
                                                 f.txtPassword.Text = Password
                                                 f.txtDest.Text = "/backups/"
                                                 ProgramWindow.Press(f, Button)
                                             End Sub)
    End Sub

    ' Adds a site from the open site manager's File, Add Site.
    Private Shared Sub AddSite(Program As ProgramWindow, Manager As FTPUpload.frmMain, Name As String, Address As String, Password As String)
        AnswerSite(Program, Name, Address, Password, "OK")
        ' The answer is set before the click, since the site dialog opens inside PerformClick.
        Manager.AddSiteToolStripMenuItem.PerformClick()
    End Sub

    ' Opens the site manager from Tools, Backups, Configure FTP Sites, runs Act in it, and quits it.
    Private Shared Sub InManager(Program As ProgramWindow, Act As Action(Of FTPUpload.frmMain))
        ' Inside runs Act from the manager's own loop so that Act can open site dialogs. Quit sits
        ' in Finally so the modal manager closes even if Act throws, or the Click below would
        ' never return.
        Inside(Of FTPUpload.frmMain)(Program, Sub(f)
                                                  Try
                                                      Act(f)
                                                  Finally
                                                      f.QuitToolStripMenuItem.PerformClick()
                                                  End Try
                                              End Sub)
        Dim m = Program.Main
        ' Click returns only once the manager has been quit from within Act's wrapper.
        Click(m.mnuTools, m.mnuBackupMenu, m.ConfigureFTPSitesToolStripMenuItem)
    End Sub

    Private Shared Function Listed(Manager As FTPUpload.frmMain) As String()
        Return Manager.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray
    End Function

    <Fact>
    Public Sub SiteAddedInTheManagerIsListedForBackups()
        Using Program As New ProgramWindow(MakeNovel())
            ' Shown is filled inside the lambda while the manager is open and is read only after
            ' InManager returns.
            Dim Shown() As String = Nothing
            InManager(Program, Sub(f)
                                   AddSite(Program, f, "Home", "127.0.0.1:2121", "secret")
                                   ' Spare is answered with Cancel, so it must not appear in the
                                   ' list or in the backup menu.
                                   AnswerSite(Program, "Spare", "127.0.0.1:2222", "secret", "Cancel")
                                   f.AddSiteToolStripMenuItem.PerformClick()
                                   Shown = Listed(f)
                               End Sub)
            Assert.Equal({"Home 127.0.0.1:2121"}, Shown)
            ' The main window's Backup to FTP menu must hold one item per saved site.
            Assert.Equal({"Home"}, Program.Main.BackupToFTPToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            ' The site is read back from FTPSites.xml in the data folder, so the check covers what
            ' was saved, not only what the list shows.
            Dim cSite As FTPUpload.clsSite = New FTPUpload.clsSites(Path.Combine(Program.DataPath, "FTPSites.xml")).SiteByName("Home")
            Assert.Equal({"127.0.0.1:2121", "writer", "secret", "/backups/"}, {cSite.Address, cSite.Login, cSite.Password, cSite.DefaultDest})
        End Using
    End Sub

    <Fact>
    Public Sub SiteIsEditedInTheManager()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Shown() As String = Nothing
            InManager(Program, Sub(f)
                                   AddSite(Program, f, "Home", "127.0.0.1:2121", "secret")
                                   AddSite(Program, f, "Work", "127.0.0.1:2222", "secret")
                                   ' The test marks the row to edit through Focused rather than
                                   ' Selected.
                                   f.ListView1.Items(0).Focused = True
                                   AnswerSite(Program, "House", "127.0.0.1:2323", "secret", "OK")
                                   f.EditSelectedToolStripMenuItem.PerformClick()
                                   f.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Work").Focused = True
                                   AnswerSite(Program, "Work", "nowhere", "secret", "Cancel")
                                   f.EditSelectedToolStripMenuItem.PerformClick()
                                   Shown = Listed(f)
                               End Sub)
            ' Both lists are sorted before comparing, since the test does not fix the order of
            ' rows after a rename.
            Assert.Equal({"House 127.0.0.1:2323", "Work 127.0.0.1:2222"}, Shown.OrderBy(Function(x) x))
            Assert.Equal({"House", "Work"}, Program.Main.BackupToFTPToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).OrderBy(Function(x) x))
        End Using
    End Sub

    <Fact>
    Public Sub SitesAreDeletedInTheManagerOnlyWhenConfirmed()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Kept() As String = Nothing, Shown() As String = Nothing
            InManager(Program, Sub(f)
                                   AddSite(Program, f, "Home", "127.0.0.1:2121", "secret")
                                   AddSite(Program, f, "Work", "127.0.0.1:2222", "secret")
                                   AddSite(Program, f, "Spare", "127.0.0.1:2323", "secret")
                                   ' Home and Spare are selected and Work is not.
                                   For Each i As ListViewItem In f.ListView1.Items
                                       i.Selected = i.Text <> "Work"
                                   Next
                                   ' Answering No must keep all three sites. The later Yes must
                                   ' delete only the two selected ones.
                                   Program.AnswerMessage("Delete all the selected sites?", "No")
                                   f.DeleteSelectedToolStripMenuItem.PerformClick()
                                   Kept = Listed(f)
                                   Program.AnswerMessage("Delete all the selected sites?", "Yes")
                                   f.DeleteSelectedToolStripMenuItem.PerformClick()
                                   Shown = Listed(f)
                               End Sub)
            Assert.Equal(3, Kept.Length)
            Assert.Equal({"Work 127.0.0.1:2222"}, Shown)
            ' The deletion must also reach FTPSites.xml, where only Work remains.
            Assert.Equal({"Work"}, New FTPUpload.clsSites(Path.Combine(Program.DataPath, "FTPSites.xml")).Sites.Cast(Of FTPUpload.clsSite).Select(Function(c) c.Name))
        End Using
    End Sub

    <Fact>
    Public Sub ManagerOpensItsLogAndDataFolder()
        Using Program As New ProgramWindow(MakeNovel())
            ' This first call's result is dropped. The assertion below expects the second call to
            ' give just the log file and then the data folder, in that order.
            ProgramWindow.ShellOpened()
            InManager(Program, Sub(f)
                                   f.tsmViewLog.PerformClick()
                                   f.tsmOpenDataFolder.PerformClick()
                               End Sub)
            Assert.Equal({Path.Combine(Program.DataPath, "Log.txt"), Program.DataPath}, ProgramWindow.ShellOpened())
            ' Once the manager is quit, the main window must be usable again.
            Assert.True(Program.Main.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BackupIsUploadedToTheChosenSite()
        Dim sRoot As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(sRoot, "backups"))
        ' pyftpdlib serves sRoot with write access for user writer with password secret. Its
        ' backups folder is the "/backups/" destination that AnswerSite sets.
        Dim nPort As Integer = StartServer("-m pyftpdlib -i 127.0.0.1 -p {0} -w -u writer -P secret -d " & sRoot)
        Using Program As New ProgramWindow(MakeNovel())
            InManager(Program, Sub(f)
                                   AddSite(Program, f, "Home", "127.0.0.1:" & nPort, "secret")
                                   ' Wrong points at the same server with the password "guess", so
                                   ' only its login fails.
                                   AddSite(Program, f, "Wrong", "127.0.0.1:" & nPort, "guess")
                               End Sub)
            Dim m = Program.Main
            ' The menu items are taken after the manager closes, when the Backup to FTP menu has
            ' been rebuilt from the saved sites.
            Dim Sites = m.BackupToFTPToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem)
            Click(m.mnuTools, m.mnuBackupMenu, m.BackupToFTPToolStripMenuItem, Sites.First(Function(i) i.Text = "Home"))
            Dim sZip As String = Program.Project.TodaysBackupFilename(True)
            ' The uploaded file must match today's backup zip byte for byte.
            Assert.Equal(File.ReadAllBytes(sZip), File.ReadAllBytes(Path.Combine(sRoot, "backups", Path.GetFileName(sZip))))
            Click(m.mnuTools, m.mnuBackupMenu, m.BackupToFTPToolStripMenuItem, Sites.First(Function(i) i.Text = "Wrong"))
            ' Each message loses everything up to and including its first ": ", and then the zip
            ' path with its trailing space. For example, "X: <zip> successfully uploaded to FTP
            ' site Home" becomes "successfully uploaded to FTP site Home". A message without ": "
            ' would lose only its first character, since IndexOf gives -1.
            Assert.Equal({"successfully uploaded to FTP site Home", "Upload to Wrong failed."}, Program.Messages.Select(Function(s) s.Substring(s.IndexOf(": ") + 2).Replace(sZip & " ", "")))
        End Using
    End Sub

    ' The user puts EnableCollab.ini into the settings folder and starts the program again with the
    ' project. ProgramWindow fills its settings folder only as it starts its window, so this second
    ' start is made here; Program's answers serve this window's dialogs too.
    Private Shared Function StartWithCollab(Program As ProgramWindow, ProjectFile As String, Optional Settings As String = "") As yWriter6.frmMain
        ' The window that ProgramWindow started is disposed before a second main window is made,
        ' so only the new one is working on the project.
        Program.Main.Dispose()
        File.WriteAllText(Path.Combine(Program.DataPath, "EnableCollab.ini"), "")
        ' Recent0 puts the project in Open Recent, and LoadPreviousProjectOnStartup=False keeps it
        ' from opening at start. Any Settings lines are added after these two.
        File.WriteAllText(Path.Combine(Program.DataPath, "yWriter6.ini"), "LoadPreviousProjectOnStartup=False" & vbCrLf & "Recent0=" & ProjectFile & vbCrLf & Settings)
        Dim Main As New yWriter6.frmMain
        Main.Show()
        Application.DoEvents()
        ' The recent item is found by a Tag equal to the project path. First throws if the written
        ' Recent0 entry produced no such item.
        Main.mnuOpenRecent.DropDownItems.Cast(Of ToolStripItem).First(Function(i) CStr(i.Tag) = ProjectFile).PerformClick()
        Application.DoEvents()
        Return Main
    End Function

    ' Runs Act in the collaboration tab of Project, Project Settings, and saves the settings.
    Private Shared Sub InCollabSettings(Program As ProgramWindow, Main As yWriter6.frmMain, Act As Action(Of yWriter6.frmProjectSettings))
        Inside(Of yWriter6.frmProjectSettings)(Program, Sub(f)
                                                            Try
                                                                ' The collaboration tab is selected before Act, so
                                                                ' Act works on the controls the user would see.
                                                                f.TabControl1.SelectedTab = f.TabPageCollab
                                                                Act(f)
                                                            Finally
                                                                ' Save is pressed in Finally so that the modal
                                                                ' settings form closes even when Act fails, letting
                                                                ' Click return.
                                                                ProgramWindow.Press(f, "Save")
                                                            End Try
                                                        End Sub)
        Click(Main.mnuProject, Main.mnuSettings)
    End Sub

    <Fact>
    Public Sub CollaborationIsOfferedOnlyWithEnableCollabIni()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Tabs As New List(Of String)
            ' The tab names are gathered and the form is cancelled before any EnableCollab.ini
            ' exists, so nothing in the project changes.
            Program.Answer(Of yWriter6.frmProjectSettings)(Sub(f)
                                                               Tabs.AddRange(f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
                                                               ProgramWindow.Press(f, "Cancel")
                                                           End Sub)
            Click(Program.Main.mnuProject, Program.Main.mnuSettings)
            Program.Main.mnuTools.ShowDropDown()
            ' Without EnableCollab.ini, the Collaboration item must not be available in Tools.
            Assert.False(Program.Main.CollaborationToolStripMenuItem.Available)
            Assert.DoesNotContain("Collaboration", Tabs)
            Program.Main.mnuTools.HideDropDown()
            ' The project is unlocked so that the second window can open the same file.
            Program.Project.UnlockProject(ProjectFile)

            Using Main As yWriter6.frmMain = StartWithCollab(Program, ProjectFile)
                Main.mnuTools.ShowDropDown()
                Assert.True(Main.CollaborationToolStripMenuItem.Available)
                ' With EnableCollab.ini but with collaboration not yet turned on for the project,
                ' the item shows but stays disabled.
                Assert.False(Main.CollaborationToolStripMenuItem.Enabled)
                Main.mnuTools.HideDropDown()
                InCollabSettings(Program, Main, Sub(f)
                                                    f.chkCollab.Checked = True
                                                    f.txtCollabFolder.Text = "Shared"
                                                End Sub)
                Main.mnuTools.ShowDropDown()
                Assert.True(Main.CollaborationToolStripMenuItem.Enabled)
                Main.mnuTools.HideDropDown()
                ' The project is saved and its window disposed before a fresh clsProject loads the
                ' file, so the check goes by the saved file. It is unlocked again afterwards.
                Click(Main.mnuProject, Main.mnuSaveProj)
                Main.Dispose()
                Dim cSaved As New yW5Lib.clsProject
                Assert.True(cSaved.Load(ProjectFile, True))
                Assert.Equal({"True", "Shared"}, {CStr(cSaved.Collab), cSaved.CollabFolder})
                cSaved.UnlockProject(ProjectFile)
            End Using
        End Using
    End Sub

    Private Shared Function SettingsFile(Program As ProgramWindow) As String()
        ' The lines are returned one by one, so Assert.Contains on them matches whole lines such
        ' as "ServerPort=7070".
        Return File.ReadAllLines(Path.Combine(Program.DataPath, "yWriter6.ini"))
    End Function

    ' Turns collaboration on for the project and fills in Server Setup, in Project Settings.
    Private Shared Sub ServerSetup(Program As ProgramWindow, Main As yWriter6.frmMain, Port As String)
        ' Collaboration is switched on, the answer for the server dialog is set, and only then is
        ' Button3 clicked to open that dialog.
        InCollabSettings(Program, Main, Sub(f)
                                            f.chkCollab.Checked = True
                                            Program.Answer(Of WelvoTix.frmServerSettings)(Sub(s)
                                                                                              s.TextBox1.Text = Port
                                                                                              s.txtUsername.Text = "partner"
                                                                                              s.txtPassword.Text = "pw"
                                                                                              ProgramWindow.Press(s, "OK")
                                                                                          End Sub)
                                            f.Button3.PerformClick()
                                        End Sub)
    End Sub

    <Fact>
    Public Sub ServerSetupIsKeptInTheSettingsFile()
        Using Program As New ProgramWindow(), Main As yWriter6.frmMain = StartWithCollab(Program, MakeNovel())
            ServerSetup(Program, Main, "port")
            ' ServerSetup was given "port", which is no number, and the file must then hold
            ' ServerPort=6969.
            Assert.Contains("ServerPort=6969", SettingsFile(Program))
            Assert.Contains("RemoteUser=partner", SettingsFile(Program))
            ' The password is kept encoded under RemotePassword. ExtractBase64 with the "PW" tag
            ' must give "pw" back.
            Assert.Equal("pw", New BelroZa.XMLClasses.clsXml().ExtractBase64(SJVars.clsShared.cSettings.sGet("RemotePassword", ""), "PW"))
        End Using
    End Sub

    <Fact>
    Public Sub ClientSetupIsKeptInTheSettingsFile()
        ' The settings start with ServerIP=10.1.1.1. The first dialog's OK must replace it, and
        ' the second dialog's Cancel must leave the replacement.
        Using Program As New ProgramWindow(), Main As yWriter6.frmMain = StartWithCollab(Program, MakeNovel(), "ServerIP=10.1.1.1")
            InCollabSettings(Program, Main, Sub(f)
                                                Program.Answer(Of WelvoTix.frmClientSettings)(Sub(s)
                                                                                                  s.txtServer.Text = "127.0.0.1"
                                                                                                  s.txtPort.Text = "7070"
                                                                                                  ProgramWindow.Press(s, "OK")
                                                                                              End Sub)
                                                f.Button2.PerformClick()
                                                Program.Answer(Of WelvoTix.frmClientSettings)(Sub(s)
                                                                                                  s.txtServer.Text = "nowhere"
                                                                                                  ProgramWindow.Press(s, "Cancel")
                                                                                              End Sub)
                                                f.Button2.PerformClick()
                                            End Sub)
            Assert.Contains("ServerIP=127.0.0.1", SettingsFile(Program))
            Assert.Contains("ServerPort=7070", SettingsFile(Program))
        End Using
    End Sub

    <Fact>
    Public Sub ClientConnectsToTheStartedServer()
        ' A free port is picked here but nothing listens on it until the program's own server
        ' starts.
        Dim nPort As Integer = CommsTests.FreePort()
        Using Program As New ProgramWindow(), Main As yWriter6.frmMain = StartWithCollab(Program, MakeNovel(), "ServerIP=127.0.0.1")
            ' Collaboration is turned on but no port is set, so Start Server must refuse with a
            ' message.
            InCollabSettings(Program, Main, Sub(f) f.chkCollab.Checked = True)
            Click(Main.mnuTools, Main.CollaborationToolStripMenuItem, Main.StartServerToolStripMenuItem)
            Assert.Contains(Program.Messages, Function(s) s.Contains("You must set the server port first"))

            ServerSetup(Program, Main, CStr(nPort))
            Click(Main.mnuTools, Main.CollaborationToolStripMenuItem, Main.StartServerToolStripMenuItem)
            ' A started server disables Start Server and enables Stop Server.
            Assert.Equal({False, True}, {Main.StartServerToolStripMenuItem.Enabled, Main.StopServerToolStripMenuItem.Enabled})
            For Each Attempt As Integer In {1, 2}
                ' The status is cleared before each attempt, so the second connection's status
                ' cannot be left over from the first.
                Main.tssStatus.Text = ""
                Click(Main.mnuTools, Main.CollaborationToolStripMenuItem, Main.ConnectToServerToolStripMenuItem)
                Assert.Equal("Connected to server", Main.tssStatus.Text)
            Next
            Click(Main.mnuTools, Main.CollaborationToolStripMenuItem, Main.StopServerToolStripMenuItem)
            Assert.Equal({True, False}, {Main.StartServerToolStripMenuItem.Enabled, Main.StopServerToolStripMenuItem.Enabled})
            ' Once the server is stopped, connecting must fail with this status.
            Click(Main.mnuTools, Main.CollaborationToolStripMenuItem, Main.ConnectToServerToolStripMenuItem)
            Assert.StartsWith("Unable to connect to server: ", Main.tssStatus.Text)
        End Using
    End Sub
End Class
