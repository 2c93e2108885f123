Option Strict Off
Option Explicit On

Imports SJVars.clsShared
''' <summary>
''' Asks for a new project's title, author, folder and file type. The caller reads the fields when
''' Cancelled is False; OK needs a title and a folder, and makes the folder if it is missing.
''' </summary>
Friend Class frmProjectWizard
    Inherits System.Windows.Forms.Form

    Public Cancelled As Boolean = True

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        Dim Folder As String = cFileSel.GetPath(txtProjectpath.Text, "Create a folder to hold this project", True)
        If Folder <> "" Then txtProjectpath.Text = Folder
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If txtProjTitle.Text.Trim = "" Or txtProjectpath.Text.Trim = "" Then
            cLang.TransMsgBox("Please enter a title for the project and a folder to keep it in.")
            Exit Sub
        End If
        cFile.MkMissingDir(txtProjectpath.Text.Trim)
        txtProjectpath.Text = txtProjectpath.Text.Trim
        Cancelled = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Cancelled = True
        Me.Close()
    End Sub

    Private Sub frmProjectWizard_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            If txtProjectpath.Text = "" Then txtProjectpath.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))
            If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
