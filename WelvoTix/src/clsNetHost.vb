Imports System.Net.Sockets
Imports System.Net
Imports System.IO
Imports SJVars

''' <summary>
''' Listens on a port, accepts clients asynchronously, greets each one with +OK and checks its two
''' login lines against the shared settings. RC, m_socket and Reader belong to the most recently
''' accepted client and are overwritten by each new one.
''' </summary>
Public Class clsNetHost
    Private mvarPort As String = ""
    Dim TCP1 As TcpListener = Nothing
    Dim RC As TcpClient = Nothing
    Dim m_socket As Stream = Nothing
    Dim Reader As StreamReader = Nothing
    Private MAX_BUFFER As Integer = 1024
    ''' <summary>
    ''' True when the last client's user and pass lines matched the settings.
    ''' </summary>
    Private Connected As Boolean
    ''' <summary>
    ''' Signalled as soon as a client's stream is ready, before its login is checked.
    ''' </summary>
    Public clientConnected As New Threading.ManualResetEvent(False)

    ''' <summary>
    ''' Each close runs in its own Try so that one failure does not skip the rest. Nothing happens
    ''' if the server was never started.
    ''' </summary>
    Public Sub StopServer()
        If TCP1 IsNot Nothing Then
            Try
                If m_socket IsNot Nothing Then
                    m_socket.Close()
                    m_socket = Nothing
                End If
            Catch ex As Exception

            End Try
            Try
                If RC IsNot Nothing Then
                    RC.Client.Disconnect(False)
                    RC = Nothing
                End If
            Catch ex As Exception

            End Try
            Try
                ' Stopping makes the pending accept complete, and its callback's
                ' EndAcceptTcpClient then throws, which that callback's empty Catch absorbs.
                TCP1.Stop()
            Catch ex As Exception

            End Try
            TCP1 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' IPAddress.Any listens on every interface. A port already in use ends in "Unable to start
    ''' server".
    ''' </summary>
    Public Function StartServer(ByVal Port As Integer) As Boolean
        ' Clean up if necessary
        mvarPort = Port
        Try
            StopServer()
            ' A client of the previous run no longer counts as connected.
            clientConnected.Reset()

            TCP1 = New TcpListener(IPAddress.Any, Port)

            TCP1.Start()
            TCP1.BeginAcceptTcpClient(AddressOf DoAcceptClientCallback, TCP1)
            Return True

        Catch ex As Exception
            Throw New Exception("Unable to start server")
        End Try

    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread once per accepted client, and blocks there while reading the
    ''' two login lines.
    ''' </summary>
    Public Sub DoAcceptClientCallback(ByVal ar As IAsyncResult)
        ' Get the listener that handles the client request.
        Dim listener As TcpListener = CType(ar.AsyncState, TcpListener)

        ' End the operation and greet the client.
        Try
            RC = listener.EndAcceptTcpClient(ar)
            ' Listens again, so that a client who joins later is greeted too.
            listener.BeginAcceptTcpClient(AddressOf DoAcceptClientCallback, listener)
            m_socket = RC.GetStream()
            Reader = New StreamReader(m_socket, System.Text.Encoding.ASCII)

            Console.WriteLine("Client connected completed")
            clientConnected.Set()
            ' This is the greeting that JoinServer on the client requires.
            SendString("+OK")
            ' The client logs in with the user and password that frmServerSettings keeps.
            Dim sUser As String = GetString(), sPass As String = GetString()
            ' The lines must match exactly and case-sensitively. For example, with RemoteUser
            ' "bob" the first line must be "user bob", which is the form that clsNetClient.Login
            ' sends.
            Connected = sUser = "user " & clsShared.cSettings.sGet("RemoteUser", "") AndAlso
                sPass = "pass " & New clsXml().ExtractBase64(clsShared.cSettings.sGet("RemotePassword", ""), "PW")
            SendString(If(Connected, OKString, ErrorString))
        Catch
        End Try


    End Sub


    Public Sub SendString(strData As String)
        If m_socket Is Nothing Then
            Throw New Exception("Connection to client is closed")
        End If
        Try
            Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(strData + vbCrLf)
            m_socket.Write(data, 0, data.Length)
        Catch Ex1 As Exception
            Throw New Exception(Ex1.Message)
        End Try
    End Sub

    Public Function GetString() As String
        If m_socket Is Nothing Then
            Throw New Exception("Connection to client is closed")
        End If

        Dim s As String = ""
        Try
            ' Returns Nothing when the client closes the stream, and that fails the login
            ' comparison.
            s = Reader.ReadLine()
        Catch Ex1 As Exception
            Throw New Exception(Ex1.Message)
        End Try

        Return s
    End Function

End Class
