Imports System.Net.Sockets
Imports System.IO
Imports SJVars

''' <summary>
''' Holds one TCP connection to a server and a credential for it. JoinServer opens the socket,
''' expects a greeting line starting with +OK, then logs in with a user line and a pass line.
''' SendString and GetString exchange ASCII lines ending in CRLF over that same stream.
''' </summary>
Public Class clsNetClient
    Private m_credential As clsCredential
    Dim TCP1 As TcpClient = Nothing
    Dim m_socket As Stream = Nothing
    Dim Reader As StreamReader = Nothing
    ''' <summary>
    ''' Replaced with the socket's receive buffer size on each successful connect.
    ''' </summary>
    Private MAX_BUFFER As Integer = 1024

    ''' <summary>
    ''' Reads ServerIP, ServerPort (default 6969), RemoteUser and RemotePassword from the shared
    ''' settings. The password is unwrapped with ExtractBase64 and the "PW" tag, the same tag
    ''' frmServerSettings uses with EncloseBase64 when saving it.
    ''' </summary>
    Public Sub New()
        ' Create the credential
        Dim nPort As Integer = CInt(clsShared.cSettings.sGet("ServerPort", 6969))
        Dim sIP = clsShared.cSettings.sGet("ServerIP", "")
        m_credential = New clsCredential(sIP, nPort, clsShared.cSettings.sGet("RemoteUser", ""), New clsXml().ExtractBase64(clsShared.cSettings.sGet("RemotePassword", ""), "PW"))
    End Sub

    ''' <summary>
    ''' User and password stay as empty strings here, so Login would send "user " and "pass " with
    ''' nothing after them.
    ''' </summary>
    Public Sub New(ServerIP As String, Port As Integer)
        ' Create the credential
        m_credential = New clsCredential(ServerIP, Port)
    End Sub

    Public Sub New(ServerIP As String, Port As Integer, User As String, Password As String)
        ' Create the credential
        m_credential = New clsCredential(ServerIP, Port, User, Password)
    End Sub

    ''' <summary>
    ''' Only replaces the credential. It is used at the next JoinServer, and any stream that is
    ''' already open is left as it is.
    ''' </summary>
    Public Sub Setup(ServerIP As String, Port As Integer, User As String, Password As String)
        m_credential = New clsCredential(ServerIP, Port, User, Password)
    End Sub

    ''' <summary>
    ''' Returns True only after both the greeting and the login succeed. Any failure inside is
    ''' raised again as a new Exception that carries only the original message.
    ''' </summary>
    Public Function JoinServer() As Boolean
        ' Login to the server
        Try
            ' This connects the client socket
            If GetClientSocket() Then
                ' Now we have to login
                Dim strResponse = GetString()
                ' The first line must start with +OK, compared ignoring case. A Nothing line,
                ' meaning the server closed the stream, also fails.
                If strResponse Is Nothing OrElse Not strResponse.StartsWith("+OK", StringComparison.CurrentCultureIgnoreCase) Then
                    Throw New Exception("Invalid server response: " + strResponse)
                End If

                Return Login()
            End If
            Return False
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    Private Function GetClientSocket() As Boolean
        ' Cleared so that the check after the Try tells whether this attempt produced a stream.
        m_socket = Nothing

        Try
            ' The constructor resolves the host and connects synchronously; a refusal or timeout
            ' throws.
            TCP1 = New TcpClient(m_credential.Server, m_credential.Port)

            If TCP1.Connected Then
                m_socket = TCP1.GetStream()
                ' ASCII here matches the encoding SendString writes with.
                Reader = New StreamReader(m_socket, System.Text.Encoding.ASCII)
            End If

        Catch sockex As Exception
            m_socket = Nothing
            Throw New Exception(sockex.Message)
        End Try

        If m_socket Is Nothing Then
            Throw New Exception("Error connecting to " + m_credential.Server)
        End If
        MAX_BUFFER = TCP1.ReceiveBufferSize

        Return True
    End Function


    ''' <summary>
    ''' Both lines go out before one reply is read, matching the host, which reads two lines and
    ''' then answers once. For example, user bob is sent as "user bob" plus CRLF.
    ''' </summary>
    Private Function Login() As Boolean
        SendString("user " & m_credential.User)
        SendString("pass " & m_credential.Password)
        Dim strResponse As String = GetString()
        ' Any reply that does not start with +OK, or a closed stream, raises "Name not accepted".
        If strResponse Is Nothing OrElse Not strResponse.StartsWith("+OK", StringComparison.CurrentCultureIgnoreCase) Then
            Throw New Exception("Name not accepted")
        End If
        Return True
    End Function

    Private Class clsCredential
        Private m_server As String = ""
        Private m_user As String = ""
        Private m_password As String = ""
        Private m_port As Integer

        Public Property Server() As String
            Get
                Return m_server
            End Get
            Set(ByVal value As String)
                m_server = value
            End Set
        End Property
        Public Property Port() As Integer
            Get
                Return m_port
            End Get
            Set(ByVal value As Integer)
                m_port = value
            End Set
        End Property
        Public Property Password() As String
            Get
                Return m_password
            End Get
            Set(ByVal value As String)
                m_password = value
            End Set
        End Property
        Public Property User() As String
            Get
                Return m_user
            End Get
            Set(ByVal value As String)
                m_user = value
            End Set
        End Property

        ''' <summary>
        ''' Port arrives as a String and is converted to Integer on assignment, so the Integer that
        ''' callers pass makes a round trip through String.
        ''' </summary>
        Public Sub New(ByVal Server As String, ByVal Port As String)
            m_server = Server
            m_port = Port
        End Sub

        Public Sub New(ByVal Server As String, ByVal Port As String, ByVal User As String, ByVal Password As String)
            m_server = Server
            m_port = Port
            m_user = User
            m_password = Password
        End Sub

        Public Sub New()
            m_server = ""
            m_port = 0
        End Sub
    End Class

    ' **************************************************************************
    ' Comms code below here
    Public Sub SendString(strData As String)
        ' Calling this before a successful JoinServer throws.
        If m_socket Is Nothing Then
            Throw New Exception("Connection is closed")
        End If
        Try
            ' CRLF is appended so the peer's ReadLine sees exactly one line. ASCII encoding turns
            ' any non-ASCII character into '?'.
            Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(strData + vbCrLf)
            m_socket.Write(data, 0, data.Length)
        Catch Ex1 As Exception
            Throw New Exception(Ex1.Message)
        End Try
    End Sub

    Public Function GetString() As String
        If m_socket Is Nothing Then
            Throw New Exception("Connection to server is closed")
        End If

        Dim s As String = ""
        Try
            ' Blocks until a full line arrives. The line ending is stripped, and Nothing is
            ' returned when the server closes the stream.
            s = Reader.ReadLine()
        Catch Ex1 As Exception
            Throw New Exception(Ex1.Message)
        End Try

        Return s
    End Function


End Class
