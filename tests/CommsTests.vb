Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

' Mail, FTP and collaboration against Debian's SMTP and FTP servers started on 127.0.0.1.
Public Class CommsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own uniquely
    ''' named folder under the system temp path. Dispose deletes that folder with everything in it.
    ''' </summary>
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "comms" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' This is the one child process a test starts through StartServer. Dispose stops it if it is
    ''' still running.
    ''' </summary>
    Private Server As Process

    Public Sub New()
        Directory.CreateDirectory(TempDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The test waits for the killed server to exit before the next step deletes TempDir. Until
        ' it exits, the server can still hold the mailbox or FTP root under that folder.
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill() : Server.WaitForExit()
        Directory.Delete(TempDir, True)
    End Sub

    Friend Shared Function FreePort() As Integer
        ' Binding to port 0 makes the operating system pick an unused loopback port. The listener
        ' is stopped at once, so the port is only reported, not held.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ' Starts a python3 module from Debian's packages and waits until it takes connections.
    Friend Function StartServer(Args As String, Port As Integer) As Integer
        Server = Process.Start(New ProcessStartInfo("/usr/bin/python3", Args) With {.UseShellExecute = False, .RedirectStandardError = True})
        ' Asynchronous reading drains the redirected error stream, so a chatty server cannot fill
        ' the pipe and block on its writes.
        Server.BeginErrorReadLine()
        ' The loop polls up to 100 times with 100 ms pauses, about ten seconds in all. The first
        ' connection that succeeds proves the server is listening. The Using block closes that
        ' probe connection straight away.
        For i As Integer = 1 To 100
            Try
                Using New TcpClient("127.0.0.1", Port)
                End Using
                Return Port
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' This is reached only when every probe failed, so the test stops here instead of failing
        ' later on a refused connection.
        Throw New Exception("server did not start: " & Args)
    End Function

    <Fact>
    Public Sub ServersListIsSavedAndLoadedBack()
        Dim sFile As String = Path.Combine(TempDir, "MailServers.xml")
        Dim cServers As New TaldeFen.clsServers(sFile)
        ' LoadServers returns True even though the file does not exist yet in the fresh folder.
        Assert.True(cServers.LoadServers())
        ' Angle brackets, an ampersand and a space in the stored strings check that characters
        ' special to XML survive the save and load.
        Dim cServ As New TaldeFen.clsServer With {.Title = "Home <mail>", .Address = "127.0.0.1", .Port = 2525,
            .SSLRqd = True, .AuthorisationRqd = True, .Username = "me", .Password = "p&ss word"}
        cServers.AddReplace(cServ)
        cServers.AddReplace(New TaldeFen.clsServer With {.Title = "Other"})
        ' The same object is changed and added again. The reloaded count of 2 shows that
        ' AddReplace replaced the entry instead of appending a third.
        cServ.Port = 587
        cServers.AddReplace(cServ)
        cServers.SaveServers()

        Dim cLoaded As New TaldeFen.clsServers(sFile)
        Assert.True(cLoaded.LoadServers())
        Assert.Equal(2, cLoaded.Servers.Count)
        ' Item(1) is the first entry, so the list is indexed from one.
        Dim cFirst As TaldeFen.clsServer = cLoaded.Servers.Item(1)
        Assert.Equal({"Home <mail>", "127.0.0.1", "587", "True", "True", "me", "p&ss word"},
                     {cFirst.Title, cFirst.Address, CStr(cFirst.Port), CStr(cFirst.SSLRqd), CStr(cFirst.AuthorisationRqd), cFirst.Username, cFirst.Password})

        ' This is a new object whose Title matches the first entry. It replaces that entry's
        ' address and keeps its place ahead of "Other", so AddReplace matches on Title.
        cServers.AddReplace(New TaldeFen.clsServer With {.Title = "Home <mail>", .Address = "mail.example"})
        cServers.SaveServers()
        ' The already-loaded instance is loaded again and still holds 2 servers, so LoadServers
        ' replaces its list rather than adding to it.
        Assert.True(cLoaded.LoadServers())
        Assert.Equal(2, cLoaded.Servers.Count)
        Assert.Equal("mail.example", CType(cLoaded.Servers.Item(1), TaldeFen.clsServer).Address)
        Assert.Equal("Other", CType(cLoaded.Servers.Item(2), TaldeFen.clsServer).Title)
    End Sub

    <Fact>
    Public Sub MessageWithAttachmentReachesTheSmtpServer()
        Dim sMail As String = Path.Combine(TempDir, "mail")
        Dim nPort As Integer = FreePort()
        Dim cServ As New TaldeFen.clsServer With {.Address = "127.0.0.1", .Port = nPort}
        ' Nothing listens on the free port yet, so Connect must report failure instead of
        ' throwing.
        Assert.False(New SMTPSSL.clsSMTPWithSSL().Connect(cServ))
        StartServer("-m aiosmtpd -n -l 127.0.0.1:" & nPort & " -c aiosmtpd.handlers.Mailbox " & sMail, nPort)

        Dim sZip As String = Path.Combine(TempDir, "Novel backup.zip")
        ' A VB array bound of 3000 gives 3001 bytes. The fixed seed makes the attachment content
        ' the same on every run.
        Dim bData(3000) As Byte
        Call New Random(7).NextBytes(bData)
        File.WriteAllBytes(sZip, bData)
        Dim cMail As New SMTPSSL.clsSMTPWithSSL
        Dim cMessage As New TaldeFen.clsMessage With {.Sender = "writer@example.org", .To_Email = "writer@example.org",
            .Subject = "Emailed backup of Novel", .MessageBody = "Autobackup of Novel"}
        cMessage.AddAttachment(sZip)
        Assert.True(cMail.Connect(cServ))
        Assert.True(cMail.SendEmail(cMessage))

        Dim sReceived As String = File.ReadAllText(Directory.GetFiles(Path.Combine(sMail, "new")).Single)
        Assert.Contains("Subject: Emailed backup of Novel", sReceived)
        Assert.Contains("Novel backup.zip", sReceived)
        ' MIME splits base64 into short lines, so all line breaks are removed before searching for
        ' the attachment's complete encoding.
        Assert.Contains(Convert.ToBase64String(bData), sReceived.Replace(vbCr, "").Replace(vbLf, ""))
        ' AddAttachment accepts a path that does not exist. The failure shows up when SendEmail is
        ' called on the still-open connection.
        cMessage.AddAttachment(Path.Combine(TempDir, "missing.zip"))
        Assert.False(cMail.SendEmail(cMessage))
    End Sub

    <Fact>
    Public Sub SiteIsKeptAndFileUploadedToTheFtpServer()
        Dim sRoot As String = Path.Combine(TempDir, "ftp")
        Directory.CreateDirectory(Path.Combine(sRoot, "backups"))
        Dim nPort As Integer = FreePort()
        ' pyftpdlib serves sRoot to the single user writer. The -w switch grants write access,
        ' which the upload needs.
        StartServer("-m pyftpdlib -i 127.0.0.1 -p " & nPort & " -w -u writer -P secret -d " & sRoot, nPort)

        Dim sData As String = Path.Combine(TempDir, "data")
        Directory.CreateDirectory(sData)
        Dim cUploader As New FTPUpload.clsMain(sData)
        ' The data folder is new, so no sites are known yet.
        Assert.Equal(0, cUploader.FTPSites.Count)
        FTPUpload.cSites.AddSite(New FTPUpload.clsSite With {.Name = "Home", .Address = "127.0.0.1:" & nPort,
            .Login = "writer", .Password = "secret", .DefaultDest = "/backups/"})
        ' A second clsMain built on the same folder sees the site that AddSite added, along with
        ' its login, password and destination.
        cUploader = New FTPUpload.clsMain(sData)
        Dim cSite As FTPUpload.clsSite = cUploader.FTPSites.Cast(Of FTPUpload.clsSite).Single
        Assert.Equal({"Home", "writer", "secret", "/backups/"}, {cSite.Name, cSite.Login, cSite.Password, cSite.DefaultDest})

        Dim sZip As String = Path.Combine(TempDir, "Novel.zip")
        Dim bData(100000) As Byte
        Call New Random(3).NextBytes(bData)
        File.WriteAllBytes(sZip, bData)
        Assert.True(cUploader.UploadFile("Home", sZip, False))
        ' The received file must match the random bytes exactly, so any change made during
        ' transfer would fail here.
        Assert.Equal(bData, File.ReadAllBytes(Path.Combine(sRoot, "backups", "Novel.zip")))
        ' An unknown site name makes UploadFile return False.
        Assert.False(cUploader.UploadFile("Nowhere", sZip, False))
    End Sub

    <Fact>
    Public Sub WrongFtpPasswordIsRefused()
        Dim sRoot As String = Path.Combine(TempDir, "ftp")
        Directory.CreateDirectory(sRoot)
        Dim nPort As Integer = FreePort()
        StartServer("-m pyftpdlib -i 127.0.0.1 -p " & nPort & " -w -u writer -P secret -d " & sRoot, nPort)
        Dim cUploader As New FTPUpload.clsMain(TempDir)
        FTPUpload.cSites.AddSite(New FTPUpload.clsSite With {.Name = "Home", .Address = "127.0.0.1:" & nPort,
            .Login = "writer", .Password = "wrong"})
        Dim sFile As String = Path.Combine(TempDir, "Novel.zip")
        File.WriteAllText(sFile, "backup")
        Assert.False(cUploader.UploadFile("Home", sFile, False))
        ' A refused login leaves no file in the FTP root.
        Assert.Empty(Directory.GetFiles(sRoot))
    End Sub

    <Fact>
    Public Sub ClientJoinsTheHostWithTheLoginItHolds()
        Dim cSettings As Lorbeto.clsSettings = SJVars.clsShared.cSettings
        Dim nPort As Integer = FreePort()
        cSettings.sSet("ServerIP", "127.0.0.1")
        cSettings.sSet("ServerPort", nPort)
        cSettings.sSet("RemoteUser", "partner")
        ' The password setting is stored already wrapped by EncloseBase64.
        cSettings.sSet("RemotePassword", New BelroZa.XMLClasses.clsXml().EncloseBase64("pw", "PW"))
        Dim cHost As New WelvoTix.clsNetHost
        Try
            cHost.StartServer(nPort)
            ' The parameterless client takes the server address, port, user and password from the
            ' settings written above. Running it on a task with a ten-second wait turns a hang
            ' into a failed assertion.
            Dim tJoin = Task.Run(Function() New WelvoTix.clsNetClient().JoinServer())
            Assert.True(tJoin.Wait(10000))
            Assert.True(tJoin.Result)

            ' Restarting on the same port resets clientConnected, which the first join had set.
            cHost.StartServer(nPort)
            ' The restarted server waits for a client of its own.
            Assert.False(cHost.clientConnected.WaitOne(0))
            tJoin = Task.Run(Function() New WelvoTix.clsNetClient("127.0.0.1", nPort, "partner", "guess").JoinServer())
            ' The task wraps the exception thrown by JoinServer, so the refusal message is read
            ' from InnerException.
            Dim ex = Assert.Throws(Of AggregateException)(Function() tJoin.Wait(10000))
            Assert.Equal("Name not accepted", ex.InnerException.Message)
        Finally
            ' Stopping in Finally frees the port even when an assertion fails.
            cHost.StopServer()
        End Try
    End Sub

    ' A multi-line command answered by an error status line alone, which has no body.
    <Fact>
    Public Sub SocketTakesAnErrorReplyWithoutWaitingForABody()
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        ' The connection stays open until the reply is read, as a server waiting for the next command.
        Dim Read As New Threading.ManualResetEventSlim
        Dim tServe = Task.Run(Sub()
                                  Using Client As TcpClient = Listener.AcceptTcpClient(), Writer As New StreamWriter(Client.GetStream)
                                      Writer.Write("+ERROR" & vbCrLf)
                                      Writer.Flush()
                                      ' The server holds the connection open for up to five
                                      ' seconds. The client therefore cannot finish by seeing the
                                      ' end of the stream and must stop on the status line alone.
                                      Read.Wait(5000)
                                  End Using
                              End Sub)
        Dim cSocket As New WelvoTix.clsSocket
        cSocket.Connect("", "", "127.0.0.1", CType(Listener.LocalEndpoint, IPEndPoint).Port)
        Dim tReply = Task.Run(Function() cSocket.GetMultiLineResponse())
        ' The reply gets two seconds. Read is set before any assertion, so the server task ends
        ' even if the client is still blocked.
        Dim Answered As Boolean = tReply.Wait(2000)
        Read.Set()
        Assert.True(Answered)
        Assert.Equal("+ERROR", tReply.Result.TrimEnd)
        ' This waits for the server task to close its side before the listener is stopped.
        tServe.Wait()
        Listener.Stop()
    End Sub
End Class
