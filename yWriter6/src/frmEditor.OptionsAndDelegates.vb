' Handles editor-form events. It shows typing speed in the status strip, shows or hides
' export-option panels as radio buttons change, and saves two capitalisation menu toggles to
' settings. It sets SuppressSnapshot around the clear-formatting and comment commands, and writes
' a word-reversed copy of the text to a temporary .txt file. It also declares delegate signatures
' for scene creation, scene switching, completion, settings changes and window tiling, plus a
' window-style enum.
Imports System.Text
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ComboBox
Imports SJVars
Imports ExpandCollapse
Imports System
Imports System.Web
Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    Dim mStaticValue As Integer

    Private Sub ShowSpeed()
        Dim sTemp As String = "--"
        ' A rate is shown only after more than 5 seconds and more than 4 words; until then the
        ' status text stays "--".
        If WPSSeconds > 5 AndAlso WPSWordsTyped > 4 Then
            ' Words per minute is the word count divided by elapsed minutes. For example, 50 words
            ' in 30 seconds gives 50 / 0.5 = 100 wpm. CInt then rounds the result to a whole
            ' number.
            Dim WPS As Integer = CInt(WPSWordsTyped / (WPSSeconds / 60))
            ' WPSPeak only ever rises here, so the bracketed figure is the highest rate computed
            ' so far.
            If WPS > WPSPeak Then
                WPSPeak = WPS
            End If
            sTemp = CStr(WPS) & " wpm (" & CStr(WPSWordsTyped) & " words in " & CStr(WPSSeconds) & " sec)"
            sTemp &= " [" & CStr(WPSPeak) & " peak]"
        End If
        tssSpeed.Text = sTemp
    End Sub

    Private Sub optConditions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optConditions.CheckedChanged
        ' CheckedChanged fires on both checking and unchecking, so the panel also hides when
        ' another option in the group is chosen.
        If optConditions.Checked Then
            PanelSpecificExportOpts.Visible = True
        Else
            PanelSpecificExportOpts.Visible = False
        End If
    End Sub

    Private Sub optAlways_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAlways.CheckedChanged
        If optAlways.Checked Then
            PanelExportCondAll.Visible = True
        Else
            PanelExportCondAll.Visible = False
        End If
    End Sub

    Private Sub SpecialCodesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpecialCodesToolStripMenuItem.Click
        MsgBox("Use '<HTM ' and ' /HTM>' in your scenes to enclose raw html code." & vbCrLf & _
        "Use '<TEX ' and ' /TEX>' to enclose raw LaTeX code." & vbCrLf & _
        "Use '<RTF ' and ' /RTF>' to enclose RTF-only text." & vbCrLf & _
               "Use '<rtf img filename.png /rtf>' to include an image in RTF exports." & vbCrLf & _
               "Use '<RTFBRK>' to enforce a new page in RTF." & vbCrLf & _
               "Use <HTML> or <TEX> at the beginning of a scene to export the entire scene as raw code." & vbCrLf & _
               "Use -- (two minus symbols) to represent an m-dash. This will avoid a bug in the Microsoft Rich Text control.")
    End Sub

    Private Sub TabCharacters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabCharacters.Click

    End Sub

    Private Sub tssClearSelectedFormatting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tssClearSelectedFormatting.Click
        ' SuppressSnapshot is set before the formatting call and cleared straight after, so it is
        ' only True while that call runs.
        Me.SuppressSnapshot = True
        Me.ClearSelectionFormatting()
        Me.SuppressSnapshot = False
    End Sub

    Private Sub ViewInReverseOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewInReverseOrderToolStripMenuItem.Click
        Dim sReverse = New StringBuilder
        Dim sWords() As String
        ' Each CRLF-separated line has its words reversed, but the lines stay in their order and
        ' are joined with spaces instead of line breaks. For example, "a b" CRLF "c d" becomes "b
        ' a d c ".
        Dim sSentences() As String = Split(txtMain.Text, vbCrLf)
        Dim i As Integer
        For i = 0 To sSentences.Length - 1
            sWords = Split(sSentences(i), " ")
            For n As Integer = sWords.Length - 1 To 0 Step -1
                sReverse.Append(sWords(n) & " ")
            Next
        Next
        ' GetTempFileName creates an empty file. Its name is reused with a .txt extension, and the
        ' empty original is deleted so it is not left behind.
        Dim tmp As String = My.Computer.FileSystem.GetTempFileName
        Dim sEmptyTmp As String = tmp
        tmp = clsShared.cFile.FileWithoutExt(tmp) & ".txt"
        System.IO.File.Delete(sEmptyTmp)
        clsShared.cFile.WriteTextFile(tmp, sReverse.ToString, True)
        clsShared.cFile.RunFile(tmp)
    End Sub

    Private Sub chkWhenRTF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWhenRTF.CheckedChanged

    End Sub

    Private Sub CapitaliseFirstLetterOfSentenceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapitaliseFirstLetterOfSentenceToolStripMenuItem.Click
        ' The menu check is flipped and saved, then read back from settings with a default of
        ' True, so the form flag matches what was stored.
        Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked = Not CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked
        clsShared.cSettings.sSet("CapitaliseFirst", Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked)
        Me.CapitaliseFirst = clsShared.cSettings.sGet("CapitaliseFirst", True)
    End Sub

    Private Sub AlwaysCapitaliseIToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysCapitaliseIToolStripMenuItem.Click
        Me.AlwaysCapitaliseIToolStripMenuItem.Checked = Not AlwaysCapitaliseIToolStripMenuItem.Checked
        clsShared.cSettings.sSet("CapitaliseI", Me.AlwaysCapitaliseIToolStripMenuItem.Checked)
        Me.CapitaliseI = clsShared.cSettings.sGet("CapitaliseI", True)
    End Sub

    Private Sub TabDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabDetails.Click


    End Sub

    Private Sub TableLayoutMainDetails_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TableLayoutMainDetails.Paint

    End Sub

    Private Sub cmdComment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdComment.Click
        ' This follows the same pattern as the clear-formatting handler: the flag is raised only
        ' for the duration of the comment-marking call.
        Me.SuppressSnapshot = True
        Me.MarkSelectionComment()
        Me.SuppressSnapshot = False
    End Sub

    Public Delegate Sub CreateNewSceneEventHandler(ByVal BelongsToChID As Integer, ByVal InsertBeforeScID As Integer, ByVal InsertAfterScID As Integer)
    Public Delegate Sub EditDifferentSceneEventHandler(ByVal NewScID As Integer, ByVal WhichTab As Integer, ByVal SearchString As String)
    Public Delegate Sub FinishedEventHandler(ByVal ScID As Integer)
    Public Delegate Sub SettingsChangedEventHandler(ByVal ScID As Integer)
    Public Delegate Sub TriggerTiledWindowsEventHandler()
    Public Delegate Sub TriggerUntiledWindowsEventHandler()

    Private Enum eWindowStyle As Integer
        None = 0
        Maximised = 1
        MaximisedWithMargins = 2
        Tiled = 3
    End Enum
End Class
