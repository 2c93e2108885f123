Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports yW5Lib

''' <summary>
''' The program as a user starts it, for the job tests: a settings folder of the test's own, the
''' main window shown (its Load does the start-up), a project opened from the recent-files menu,
''' and the dialogs and message boxes that a job opens answered as a user would answer them.
''' </summary>
Friend NotInheritable Class ProgramWindow
    Implements IDisposable

    Public ReadOnly Folder As String
    Public ReadOnly DataPath As String
    Public ReadOnly Main As yWriter6.frmMain
    ''' <summary>Every message box shown, as "caption: text", in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answers As New List(Of Func(Of Form, Boolean))
    Private ReadOnly Answerer As New Timer With {.Interval = 50}

    ''' <summary>
    ''' Starts the main window with the given INI lines in a settings folder of its own, and opens
    ''' ProjectFile, if given, as the user does from Project, Open Recent.
    ''' </summary>
    Public Sub New(Optional ByVal ProjectFile As String = Nothing, Optional ByVal Settings As String = "")
        Folder = Path.Combine(Path.GetTempPath(), "ProgramTests", Guid.NewGuid.ToString("N"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Folder, "config"))
        DataPath = Path.Combine(Folder, "config", "yWriter6")
        Directory.CreateDirectory(DataPath)
        File.WriteAllText(Path.Combine(DataPath, "yWriter6.ini"), "LoadPreviousProjectOnStartup=False" & vbCrLf & "Recent0=" & ProjectFile & vbCrLf & Settings)
        AddHandler Answerer.Tick, AddressOf AnswerOpenForms
        Answerer.Start()
        Main = New yWriter6.frmMain
        Main.Show()
        Application.DoEvents()
        If ProjectFile IsNot Nothing Then
            Main.mnuOpenRecent.DropDownItems.Cast(Of ToolStripItem).First(Function(i) CStr(i.Tag) = ProjectFile).PerformClick()
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>The project the main window holds.</summary>
    Public ReadOnly Property Project As clsProject
        Get
            Return CType(GetType(yWriter6.frmMain).GetField("cProject", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), clsProject)
        End Get
    End Property

    ''' <summary>
    ''' Answers the next form of type T that opens: Act fills it in or presses its buttons.
    ''' </summary>
    Public Sub Answer(Of T As Form)(ByVal Act As Action(Of T))
        Answers.Add(Function(f)
                        If Not TypeOf f Is T Then Return False
                        Act(CType(f, T))
                        Return True
                    End Function)
    End Sub

    ''' <summary>
    ''' Answers the next message box or input box whose text holds Text by pressing Button
    ''' (after typing Input into an input box).
    ''' </summary>
    Public Sub AnswerMessage(ByVal Text As String, ByVal Button As String, Optional ByVal Input As String = Nothing)
        Answers.Add(Function(f)
                        If Not MessageText(f).Contains(Text) Then Return False
                        If Input IsNot Nothing Then f.Controls.OfType(Of TextBox).Single.Text = Input
                        Press(f, Button)
                        Return True
                    End Function)
    End Sub

    ''' <summary>
    ''' Answers the next open or save file dialog by typing FileName and pressing its Open or Save
    ''' button (Cancel when FileName is Nothing).
    ''' </summary>
    Public Sub AnswerFile(ByVal FileName As String)
        Answers.Add(Function(f)
                        If f.GetType.FullName <> "System.Windows.Forms.CommonDialog+DialogForm" OrElse f.Text = "Browse For Folder" Then Return False
                        If FileName Is Nothing Then
                            Press(f, "Cancel")
                        Else
                            AllControls(f).OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                            AllControls(f).OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                        End If
                        Return True
                    End Function)
    End Sub

    ''' <summary>Presses the button with the given caption on a form.</summary>
    Public Shared Sub Press(ByVal f As Control, ByVal Caption As String)
        AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Caption).PerformClick()
    End Sub

    Public Shared Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        Dim Found As New List(Of Control)
        For Each c As Control In Parent.Controls
            Found.Add(c)
            Found.AddRange(AllControls(c))
        Next
        Return Found
    End Function

    Private Shared Function MessageText(ByVal f As Form) As String
        Dim Field As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If Field IsNot Nothing Then Return f.Text & ": " & CStr(Field.GetValue(f))
        Return f.Text & ": " & String.Join(" ", f.Controls.OfType(Of Label).Select(Function(l) l.Text))
    End Function

    ''' <summary>
    ''' Runs on the UI thread while a job (or its modal dialog) runs: hands each open form to the
    ''' first answer that takes it; a message box that no answer takes is recorded and closed.
    ''' </summary>
    Private Sub AnswerOpenForms(ByVal sender As Object, ByVal e As EventArgs)
        Answerer.Stop()
        Try
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                If f Is Main OrElse Not f.Visible OrElse Not f.Modal AndAlso f.GetType.Name <> "MessageBoxForm" Then Continue For
                Dim IsMessage As Boolean = f.GetType.Name = "MessageBoxForm"
                If IsMessage Then Messages.Add(MessageText(f))
                Dim Taker As Func(Of Form, Boolean) = Answers.FirstOrDefault(Function(a) a(f))
                If Taker IsNot Nothing Then
                    Answers.Remove(Taker)
                ElseIf IsMessage Then
                    f.Close()
                End If
            Next
        Finally
            Answerer.Start()
        End Try
    End Sub

    Private Shared ShellLog As String

    ''' <summary>
    ''' What the program handed to the desktop's opener (xdg-open) since the last call, a line each;
    ''' the opener is a recorder put first on PATH for the whole test run.
    ''' </summary>
    Public Shared Function ShellOpened() As String()
        If ShellLog Is Nothing Then
            Dim Bin As String = Path.Combine(Path.GetTempPath(), "ProgramTests", "shell-" & Guid.NewGuid.ToString("N"))
            Directory.CreateDirectory(Bin)
            ShellLog = Path.Combine(Bin, "opened.txt")
            File.WriteAllText(Path.Combine(Bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & ShellLog & "'" & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(Bin, "xdg-open")).WaitForExit()
            Environment.SetEnvironmentVariable("PATH", Bin & ":" & Environment.GetEnvironmentVariable("PATH"))
            Return New String() {}
        End If
        Wait(300)
        If Not File.Exists(ShellLog) Then Return New String() {}
        Dim Lines() As String = File.ReadAllLines(ShellLog)
        File.Delete(ShellLog)
        Return Lines
    End Function

    ''' <summary>Lets the window work for a while (timers, background work).</summary>
    Public Shared Sub Wait(ByVal Milliseconds As Integer)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do While Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Project IsNot Nothing AndAlso Project.FileWithPath <> "" Then Project.UnlockProject(Project.FileWithPath)
        Catch
        End Try
        Answerer.Stop()
        Main.Dispose()
        Application.DoEvents()
    End Sub
End Class
