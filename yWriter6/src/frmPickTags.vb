Option Strict Off
Option Explicit On

Imports BelroZa.XMLClasses
Imports SJVars.clsShared
''' <summary>
''' Offers the given tags with check boxes. OK puts the checked ones in colPickedTags; Cancel
''' leaves it empty, which the reports take as "no report".
''' </summary>
Friend Class frmPickTags
    Inherits System.Windows.Forms.Form

    Public colPickedTags As New clsCollection(Of String)

    Public Sub New(ByVal colTags As clsCollection(Of String))
        MyBase.New()
        InitializeComponent()
        For Each sTag As String In colTags
            lstTags.Items.Add(sTag, True)
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        colPickedTags.Clear()
        For Each sTag As String In lstTags.CheckedItems
            If Not colPickedTags.Contains(sTag) Then colPickedTags.Add(sTag, sTag)
        Next
    End Sub

    Private Sub frmPickTags_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
    End Sub
End Class
