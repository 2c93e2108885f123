Imports System.Reflection

''' <summary>
''' Reports an error: logs it with its method and shows it to the user.
''' </summary>
Public Class clsShowError
    Public Sub ShowErr(ByVal Text As String, ByVal Method As MethodBase, ByVal Extra As String)
        clsShared.cLog.AddAction(Text, Method)
        Show(Text, Method, Extra)
    End Sub

    ''' <summary>
    ''' The user sees only ex.Message, while the whole exception goes to the log.
    ''' </summary>
    Public Sub ShowErr(ByVal ex As Exception, ByVal Method As MethodBase, ByVal Extra As String)
        clsShared.cLog.AddAction(ex, Method)
        Show(ex.Message, Method, Extra)
    End Sub

    Private Sub Show(ByVal Text As String, ByVal Method As MethodBase, ByVal Extra As String)
        ' Writing the actions before the box opens means the log file named in the message already
        ' holds this error, even while the box waits to be closed.
        clsShared.cLog.WriteActionsToLog()
        ' For example, a method Save of a class clsFile gives "clsFile.Save". Without a declaring
        ' type it is just the method's name, and without a method it is empty.
        Dim Where As String = If(Method Is Nothing, "", If(Method.DeclaringType Is Nothing, "", Method.DeclaringType.Name & ".") & Method.Name)
        MsgBox(clsShared.cLang.GetTranslation(Text) & If(Extra = "", "", vbCrLf & Extra) & vbCrLf & vbCrLf &
               "(" & Where & "; " & clsShared.cLog.CurrentLogFilename & ")", MsgBoxStyle.Critical, Lorbeto.App.Title)
    End Sub
End Class
