Imports System.IO

''' <summary>
''' The manual: help\index.htm beside the program, or another help file.
''' </summary>
Public Class clsHelp
    Public Sub ShowHelp(Optional ByVal HelpFile As String = "")
        If HelpFile = "" Then HelpFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "help", "index.htm")
        If clsShared.cFile.FileExists(HelpFile) Then
            clsShared.cFile.RunFile(HelpFile)
        Else
            clsShared.cLog.AddAction("Help file not found: " & HelpFile, Reflection.MethodBase.GetCurrentMethod)
            clsShared.cLang.TransMsgBox("The help file @1@ is missing.", MsgBoxStyle.Exclamation, "", HelpFile)
        End If
    End Sub
End Class
