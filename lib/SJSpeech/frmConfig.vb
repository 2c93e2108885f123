Imports System.Windows.Forms

''' <summary>
''' Lists the voices that espeak-ng offers. OK raises ChangedVoice with the one chosen.
''' </summary>
Public Class frmConfig
    Inherits Form

    Public Event ChangedVoice(ByVal NewVoice As String)

    Private WithEvents lstVoices As New ListBox With {.Dock = DockStyle.Fill}
    Private WithEvents cmdOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Voice"
        Controls.Add(lstVoices)
        Controls.Add(cmdOK)
        AcceptButton = cmdOK
        lstVoices.Items.AddRange(Voices())
        If lstVoices.Items.Count > 0 Then lstVoices.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The voice names from "espeak-ng --voices" (fourth column), underscores read as spaces as
    ''' the engine takes them.
    ''' </summary>
    Private Shared Function Voices() As String()
        Dim Info As New ProcessStartInfo(clsTalker.EngineFile(), "--voices") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim Names As New List(Of String)
        Using p As Process = Process.Start(Info)
            For Each Line As String In p.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1)
                Dim Cols As String() = Line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                If Cols.Length >= 4 Then Names.Add(Cols(3).Replace("_", " "))
            Next
            p.WaitForExit()
        End Using
        Return Names.ToArray()
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click, lstVoices.DoubleClick
        If lstVoices.SelectedItem IsNot Nothing Then RaiseEvent ChangedVoice(CStr(lstVoices.SelectedItem))
        Close()
    End Sub

End Class
