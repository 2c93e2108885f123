Imports System.IO

''' <summary>
''' The manual: help\index.htm beside the program, or another help file, opened with the shell.
''' </summary>
Public Class clsHelp
    Public Sub ShowHelp(Optional ByVal HelpFile As String = "")
        If HelpFile = "" Then HelpFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "help", "index.htm")
        If Not clsShared.cFile.FileExists(HelpFile) Then clsShared.cLog.AddAction("Help file not found: " & HelpFile, Reflection.MethodBase.GetCurrentMethod)
        clsShared.cFile.RunFile(HelpFile)
    End Sub
End Class
