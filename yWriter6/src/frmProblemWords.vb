Option Strict Off
Option Explicit On

Imports SJVars.clsShared
''' <summary>
''' Edits the 30 problem words and their replacements, kept in the settings as BadWord1..30 and
''' BadWordReplacement1..30. OK stores them and saves the settings file.
''' </summary>
Friend Class frmProblemWords
    Inherits System.Windows.Forms.Form

    Private Const WordCount As Integer = 30

    Private Sub frmProblemWords_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        grdWords.Rows.Clear()
        For i As Integer = 1 To WordCount
            grdWords.Rows.Add(cSettings.sGet("BadWord" & i, ""), cSettings.sGet("BadWordReplacement" & i, ""))
        Next
        If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        grdWords.EndEdit()
        For i As Integer = 1 To WordCount
            cSettings.sSet("BadWord" & i, CStr(grdWords.Rows(i - 1).Cells(0).Value).Trim)
            cSettings.sSet("BadWordReplacement" & i, CStr(grdWords.Rows(i - 1).Cells(1).Value))
        Next
        cSettings.SaveSettings(SETTINGS_FILE)
    End Sub
End Class
