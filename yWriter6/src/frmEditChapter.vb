Option Strict Off
Option Explicit On

Imports yW5Lib
Imports SJVars.clsShared
''' <summary>
''' Edits a chapter's title, description and notes. OK saves them through the chapter and closes
''' with DialogResult.OK; Previous and Next save too, raise PrevChapter or NextChapter with this
''' chapter's ID, so that the caller opens the neighbouring chapter over it, and then close.
''' </summary>
Friend Class frmEditChapter
    Inherits System.Windows.Forms.Form

    Public Event PrevChapter(ByVal CurrentID As Integer)
    Public Event NextChapter(ByVal CurrentID As Integer)

    Private cProject As clsProject
    Private cChapter As clsChapter

    Public Sub New(ByRef ProjectClass As clsProject, ByVal ChID As Integer)
        MyBase.New()
        InitializeComponent()
        Try
            cProject = ProjectClass
            cChapter = cProject.ChapterByID(ChID)
            txtTitle.Text = cChapter.Title
            txtDesc.Text = cChapter.DescText
            txtNotes.Text = cChapter.Notes
            Me.Text = cChapter.Title
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SaveChapter()
        cChapter.Title = txtTitle.Text
        cChapter.DescText = txtDesc.Text
        cChapter.Notes = txtNotes.Text
        cChapter.Save()
        cProject.QuickSave()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        SaveChapter()
    End Sub

    Private Sub cmdPrev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrev.Click
        SaveChapter()
        RaiseEvent PrevChapter(cChapter.ID)
    End Sub

    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNext.Click
        SaveChapter()
        RaiseEvent NextChapter(cChapter.ID)
    End Sub

    Private Sub frmEditChapter_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))
            If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
