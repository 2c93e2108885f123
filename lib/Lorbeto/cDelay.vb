Imports System.Windows.Forms

''' <summary>
''' Waits that keep the windows painting, and message-pump calls for long loops.
''' </summary>
Public Module cDelay
    Private LastDoEvents As Date = Date.MinValue

    ''' <summary>
    ''' Waits the given number of seconds while the windows keep working.
    ''' </summary>
    Public Sub Delay(ByVal Seconds As Integer)
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do While Now < Until
            DoEventsForced()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Sub DoEvents()
        Application.DoEvents()
    End Sub

    Public Sub DoEventsForced()
        Application.DoEvents()
        LastDoEvents = Now
    End Sub

    ''' <summary>
    ''' For tight loops: pumps messages at most every tenth of a second, so the loop is not slowed.
    ''' </summary>
    Public Sub RegularDoEvents()
        If (Now - LastDoEvents).TotalMilliseconds >= 100 Then DoEventsForced()
    End Sub

    ''' <summary>
    ''' Blocks for the given number of milliseconds.
    ''' </summary>
    Public Sub Sleep(ByVal Milliseconds As Integer)
        Threading.Thread.Sleep(Milliseconds)
    End Sub
End Module
