Imports System.IO
Imports System.Media
Imports System.Threading

''' <summary>
''' Plays sounds without holding up the program; a missing sound device is only logged.
''' </summary>
Public Class clsSounds
    ''' <summary>
    ''' Plays WAV data (such as a sound resource) in the background.
    ''' </summary>
    Public Sub PlayWavData(ByVal Wav As UnmanagedMemoryStream)
        Try
            Dim Data As New MemoryStream
            Wav.Position = 0
            Wav.CopyTo(Data)
            ThreadPool.QueueUserWorkItem(Sub(State)
                                             Try
                                                 Data.Position = 0
                                                 Using Player As New SoundPlayer(Data)
                                                     Player.PlaySync()
                                                 End Using
                                             Catch ex As Exception
                                                 clsShared.cLog.AddAction("Sound not played: " & ex.Message)
                                             End Try
                                         End Sub)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
