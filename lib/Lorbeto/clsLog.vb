Imports System.IO
Imports System.Reflection

''' <summary>
''' The program log. Entries are kept in Logging.cLog, oldest first, and written to the log file
''' when WriteActionsToLog or LogEvent is called.
''' </summary>
Public Class clsLog
    ''' <summary>
    ''' Writes the program's log entries, which are kept in Logging.cLog, to a log file, by default
    ''' Log.txt in the temp folder. The AddAction and AddError overloads turn a MethodBase into a
    ''' "Type.Method" name and pass the entry to Logging.cLog. ShowMinorError logs in the same way
    ''' and can also show a message box. WriteActionsToLog appends only the entries added since its
    ''' last successful call, counted by mvarWritten, so it can be called often without writing any
    ''' entry twice.
    ''' </summary>
    Private mvarLogFile As String = Path.Combine(Path.GetTempPath(), "Log.txt")
    ''' <summary>
    ''' The number of Logging.cLog entries already in the file; the next write starts at this index.
    ''' </summary>
    Private mvarWritten As Integer = 0

    Public Sub OverrideLogFilename(ByVal FileName As String)
        ' mvarWritten is not reset, so the new file gets only the entries not yet written.
        mvarLogFile = FileName
    End Sub

    Public Function CurrentLogFilename() As String
        Return mvarLogFile
    End Function

    Public Sub AddAction(ByVal Text As String, Optional ByVal Method As String = "", Optional ByVal Extra As String = "")
        Logging.cLog.AddAction(Join(Text, Method, Extra))
    End Sub

    Public Sub AddAction(ByVal Text As String, ByVal Method As MethodBase)
        Logging.cLog.AddAction(Text, MethodName(Method))
    End Sub

    Public Sub AddAction(ByVal ex As Exception, ByVal Method As MethodBase)
        Logging.cLog.AddAction(ex, MethodName(Method))
    End Sub

    Public Sub AddAction(ByVal ex As Exception, Optional ByVal Method As String = "")
        Logging.cLog.AddAction(ex, Method)
    End Sub

    Public Sub AddAction(ByVal e As ErrObject, ByVal Method As MethodBase)
        Logging.cLog.AddAction("Error " & e.Number & ": " & e.Description, MethodName(Method))
    End Sub

    Public Sub AddError(ByVal Text As String, ByVal Method As MethodBase)
        Logging.cLog.AddError(Text, MethodName(Method))
    End Sub

    ''' <summary>
    ''' Logs the error and tells the user, without stopping the program.
    ''' </summary>
    Public Sub ShowMinorError(ByVal Text As String, Optional ByVal Method As MethodBase = Nothing, Optional ByVal Show As Boolean = True)
        ' Without a method, the String overload is used and no method name is added.
        If Method Is Nothing Then AddAction(Text) Else AddAction(Text, Method)
        If Show Then MsgBox(Text, MsgBoxStyle.Exclamation, App.Title)
    End Sub

    Public Sub ShowMinorError(ByVal ex As Exception, Optional ByVal Method As MethodBase = Nothing, Optional ByVal Show As Boolean = True)
        ' Method may be Nothing; MethodName then gives "" and the entry has no method name.
        AddAction(ex, Method)
        If Show Then MsgBox(ex.Message, MsgBoxStyle.Exclamation, App.Title)
    End Sub

    ''' <summary>
    ''' Logs an event and writes the log at once; a new session starts with a blank line.
    ''' </summary>
    Public Sub LogEvent(ByVal Text As String, ByVal NewSession As Boolean)
        If NewSession Then Logging.cLog.Add("")
        Logging.cLog.Add(Text)
        WriteActionsToLog()
    End Sub

    ''' <summary>
    ''' Appends the entries not yet written to the log file.
    ''' </summary>
    Public Sub WriteActionsToLog()
        Try
            ' The log has shrunk below what was written, so writing starts again from its first
            ' entry. For example, with 10 written and 4 entries left, all 4 are appended.
            If mvarWritten > Logging.cLog.Count() Then mvarWritten = 0
            Dim Lines As New System.Text.StringBuilder
            For i As Integer = mvarWritten To Logging.cLog.Count() - 1
                Lines.AppendLine(Logging.cLog.colLog(i))
            Next
            If Lines.Length > 0 Then
                Dim Folder As String = Path.GetDirectoryName(mvarLogFile)
                ' GetDirectoryName gives "" for a bare file name; the file then goes to the
                ' current folder and no folder is made.
                If Folder <> "" Then Directory.CreateDirectory(Folder)
                File.AppendAllText(mvarLogFile, Lines.ToString)
            End If
            ' This is reached only when the append succeeded, so after a failure the same entries
            ' are tried again on the next call.
            mvarWritten = Logging.cLog.Count()
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function MethodName(ByVal Method As MethodBase) As String
        If Method Is Nothing Then Return ""
        ' A method with no declaring type is logged by its name alone.
        If Method.DeclaringType Is Nothing Then Return Method.Name
        Return Method.DeclaringType.Name & "." & Method.Name
    End Function

    Private Shared Function Join(ByVal Text As String, ByVal Method As String, ByVal Extra As String) As String
        Dim s As String = Text
        ' For example, Text "Saved", Method "Save" and Extra "x" give "Saved in Save (x)".
        If Method <> "" Then s &= " in " & Method
        If Extra <> "" Then s &= " (" & Extra & ")"
        Return s
    End Function
End Class
