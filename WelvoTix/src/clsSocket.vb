' Wraps a TCP connection for a line-based text protocol. Connect opens the link and sets up an
' ASCII reader, SendData writes text in chunks, and ReadLine or GetMultiLineResponse read replies.
' The stream, reader and chunk size are shared state set by Connect, so it must run before any
' send or read. Disconnect closes the stream and the client. Multi-line replies end with a line
' holding only a dot, while a reply starting with ErrorString stands alone.
Imports System.IO
Imports System.Net.Sockets
Imports System.Net.Security

Public Class clsSocket
    Private TCP1 As TcpClient = Nothing
    Private mSocket As Stream = Nothing
    Private Reader As StreamReader = Nothing
    Dim mCredential As clsCredentials
    ''' <summary>
    ''' Chunk size for SendData. It stays 1024 until Connect replaces it with the client's receive
    ''' buffer size.
    ''' </summary>
    Dim MaxBuffer As Integer = 1024
    ''' <summary>
    ''' Holds the most recent line read by GetMultiLineResponse and is updated by reference in
    ''' ProcessMultiLineResponse.
    ''' </summary>
    Private LastResponse As String = ""

    Private Class clsCredentials
        Private m_user As String
        Private m_pass As String
        Private m_server As String
        Private m_port As Integer
        Private mvarSSL As Boolean
        ''' <summary>
        ''' Two fixed command words, exposed through SendStrings.
        ''' </summary>
        Private m_sendStrings() As String = {"user", "pass"}

        Public ReadOnly Property SendStrings() As String()
            Get
                Return m_sendStrings
            End Get
        End Property

        Public Property User() As String
            Get
                Return m_user
            End Get
            Set(ByVal Value As String)
                m_user = Value
            End Set
        End Property

        Public Property Pass() As String
            Get
                Return m_pass
            End Get
            Set(ByVal Value As String)
                m_pass = Value
            End Set
        End Property

        Public Property Server() As String
            Get
                Return m_server
            End Get
            Set(ByVal Value As String)
                m_server = Value
            End Set
        End Property
        Public Property Port() As Integer
            Get
                Return m_port
            End Get
            Set(ByVal Value As Integer)
                m_port = Value
            End Set
        End Property
        Public Property SSL() As Boolean
            Get
                Return mvarSSL
            End Get
            Set(ByVal Value As Boolean)
                mvarSSL = Value
            End Set
        End Property

        ''' <summary>
        ''' Port arrives as text and goes through CInt, so non-numeric text throws here.
        ''' </summary>
        Public Sub New(User As String, Pass As String, Server As String, Port As String, SSL As Boolean)
            m_user = User
            m_pass = Pass
            m_server = Server
            m_port = CInt(Port)
            mvarSSL = SSL
        End Sub

        Public Sub New()
            m_user = ""
            m_pass = ""
            m_server = ""
            m_port = 0
            mvarSSL = False
        End Sub
    End Class
    Public Event Status(ByVal StatusString As String)

    Public Function Connect(ByVal Username As String, ByVal Password As String, ByVal Server As String, ByVal Port As Integer) As Boolean

        ' Any earlier stream and client are closed first, so a second Connect replaces the old
        ' link.
        If mSocket IsNot Nothing Then mSocket.Close()
        If TCP1 IsNot Nothing Then TCP1.Close()
        mSocket = Nothing

        ' SSL is passed as False here, so Connect takes the plain-stream branch below.
        mCredential = New clsCredentials(Username, Password, Server, CStr(Port), False)

        Try

            TCP1 = New TcpClient(mCredential.Server, mCredential.Port)

            If TCP1.Connected Then
                RaiseEvent Status("Connected to socket")
                If mCredential.SSL Then
                    mSocket = New SslStream(TCP1.GetStream, False)
                    CType(mSocket, SslStream).AuthenticateAsClient(mCredential.Server)
                Else
                    mSocket = TCP1.GetStream()
                End If
                Reader = New StreamReader(mSocket, System.Text.Encoding.ASCII)

            End If
        Catch objException As Exception
            mSocket = Nothing
            ' Callers get a plain Exception carrying only the original message.
            Throw New Exception(objException.Message)
        End Try

        ' If the client exists but is not connected, no stream was made, and this raises a
        ' connection error.
        If mSocket Is Nothing Then
            Throw New Exception("Error connecting to " & mCredential.Server)
        End If
        ' After this point, SendData splits its writes using the client's own receive buffer size.
        MaxBuffer = TCP1.ReceiveBufferSize

        Connect = True


    End Function

    Public Sub Disconnect()
        If (mSocket Is Nothing) Then
            Throw New Exception("Connection to server is closed")
        End If

        mSocket.Flush()
        mSocket.Close()
        ' The reader built in Connect is not reset here, and a later Connect builds a new one.
        TCP1.Close()
        mSocket = Nothing
        TCP1 = Nothing
    End Sub

    Public Function SendData(ByVal sData As String) As Boolean

        Dim retVal As Boolean
        Dim iSendLen As Integer = 0
        If (mSocket Is Nothing) Then
            Throw New Exception("Connection to server is closed")
        End If

        Dim bBuffer() As Byte = System.Text.Encoding.ASCII.GetBytes(sData)
        ' Must to send a large amount of data in small chunks
        ' otherwise you will get incomplete data

        Dim bytesToSend As Integer = bBuffer.Length
        ' With MaxBuffer 1024 and 2500 bytes, this loop writes 1024, 1024 and then 452 bytes.
        While bytesToSend > 0
            If bytesToSend <= MaxBuffer Then
                mSocket.Write(bBuffer, iSendLen, bytesToSend)
                bytesToSend = 0
            Else
                mSocket.Write(bBuffer, iSendLen, MaxBuffer)
                iSendLen += MaxBuffer
                bytesToSend -= MaxBuffer
            End If
        End While
        mSocket.Flush()
        retVal = True
        Return retVal
    End Function

    Public Function ReadLine() As String
        If (mSocket Is Nothing) Then
            Throw New Exception("Connection to server is closed")
        End If
        Dim sRetVal As String = ""
        Try
            ' This returns Nothing at the end of the stream rather than throwing.
            sRetVal = Reader.ReadLine()
        Catch objException As Exception
            Throw New Exception(objException.Message)
        End Try
        Return sRetVal


    End Function
    Public Function GetMultiLineResponse() As String
        Dim sb As New System.Text.StringBuilder()
        ' This uses Reader without checking the connection, so Connect must have run first.
        LastResponse = Reader.ReadLine
        sb.AppendLine(LastResponse)
        ' An error status line comes alone, with no body and no terminator.
        If LastResponse IsNot Nothing AndAlso LastResponse.StartsWith(ErrorString) Then Return sb.ToString
        While ProcessMultiLineResponse(LastResponse)
            sb.AppendLine(LastResponse)
        End While
        ' The closing "." line ends the loop without being appended inside it, so it is added
        ' here.
        sb.AppendLine(LastResponse)
        Return sb.ToString
    End Function

    Private Function ProcessMultiLineResponse(ByRef Response As String) As Boolean

        ' Writing through ByRef updates the caller's LastResponse. A Nothing line means the stream
        ' ended before the terminator.
        Response = Reader.ReadLine
        If Response Is Nothing Then
            Throw New Exception("The server has not responded. Maybe the connection timed out?")

        End If


        If Response = "." Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
