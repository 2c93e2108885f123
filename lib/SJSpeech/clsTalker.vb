Imports System.IO
Imports System.Threading

''' <summary>
''' Reads text aloud through the espeak-ng program. New fails where espeak-ng is not on the PATH,
''' which is how the program tells that speech is unavailable. SpeakCompleted is raised when the
''' speaking ends, is stopped or fails (as it does where there is no sound device), on the thread
''' that made the talker when that thread has a message loop.
''' </summary>
Public Class clsTalker
    Public Event SpeakCompleted()

    Private ReadOnly Engine As String = EngineFile()
    Private ReadOnly Context As SynchronizationContext = SynchronizationContext.Current
    Private TextFile As String = ""
    Private Voice As String = ""
    Private Speaker As Process

    ''' <summary>
    ''' The full path of espeak-ng, found on the PATH.
    ''' </summary>
    Friend Shared Function EngineFile() As String
        For Each Folder As String In Environment.GetEnvironmentVariable("PATH").Split(Path.PathSeparator)
            If File.Exists(Path.Combine(Folder, "espeak-ng")) Then Return Path.Combine(Folder, "espeak-ng")
        Next
        Throw New FileNotFoundException("espeak-ng is not installed")
    End Function

    ''' <summary>
    ''' Keeps the text to speak in a file that the engine reads.
    ''' </summary>
    Public Sub StoreTextFile(ByVal Text As String)
        If TextFile = "" Then TextFile = Path.GetTempFileName()
        File.WriteAllText(TextFile, Text)
    End Sub

    ''' <summary>
    ''' The voice to speak with, as frmConfig names it; "" is the engine's default.
    ''' </summary>
    Public Sub SelectVoice(ByVal VoiceName As String)
        Voice = VoiceName
    End Sub

    ''' <summary>
    ''' Starts speaking the stored text and returns at once.
    ''' </summary>
    Public Sub Start()
        StopSpeaking()
        Dim Info As New ProcessStartInfo(Engine) With {.UseShellExecute = False}
        Info.Arguments = If(Voice = "", "", "-v """ & Voice & """ ") & "-f """ & TextFile & """"
        Speaker = New Process With {.StartInfo = Info, .EnableRaisingEvents = True}
        AddHandler Speaker.Exited, AddressOf Speaker_Exited
        Speaker.Start()
    End Sub

    Public Sub StopSpeaking()
        If Speaker IsNot Nothing AndAlso Not Speaker.HasExited Then Speaker.Kill()
    End Sub

    Private Sub Speaker_Exited(ByVal sender As Object, ByVal e As EventArgs)
        If Context Is Nothing Then
            RaiseEvent SpeakCompleted()
        Else
            Context.Post(Sub() RaiseEvent SpeakCompleted(), Nothing)
        End If
    End Sub

End Class
