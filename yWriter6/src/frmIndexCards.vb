Option Strict Off
Option Explicit On

Imports SJVars.clsShared
''' <summary>
''' Asks for the index-card layout: cards down and across a page, the margin between cards, and
''' the font. OK closes with DialogResult.OK.
''' </summary>
Friend Class frmIndexCards
    Inherits System.Windows.Forms.Form

    Private Sub frmIndexCards_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For Each Family As FontFamily In FontFamily.Families
            cmbFont.Items.Add(Family.Name)
        Next
        cmbFont.Text = cSettings.sGet("EditorFontName", "Segoe UI")
        If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
    End Sub
End Class
