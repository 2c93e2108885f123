Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Mouse cursor, debugger and version helpers.
''' </summary>
Public Class clsSubs
    Public Sub BusyMouse()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    ''' <summary>
    ''' The cursor for work going on in the background while the user may go on.
    ''' </summary>
    Public Sub BusyBGmouse()
        Cursor.Current = Cursors.AppStarting
    End Sub

    Public Sub NormalMouse()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' True when the program runs under a debugger.
    ''' </summary>
    Public Function InIDE() As Boolean
        Return Debugger.IsAttached
    End Function

    ''' <summary>
    ''' The version of the program that is running.
    ''' </summary>
    Public Function AppVersion() As String
        Return If(Assembly.GetEntryAssembly, Assembly.GetExecutingAssembly).GetName.Version.ToString
    End Function
End Class
