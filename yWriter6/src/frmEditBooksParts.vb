Option Strict Off
Option Explicit On

Imports yW5Lib
Imports SJVars.clsShared
''' <summary>
''' Adds, renames (edit a name in place) and deletes the project's books and parts.
''' </summary>
Friend Class frmEditBooksParts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The project being edited; every handler reads or changes it, and FillLists rebuilds the
    ''' lists from it.
    ''' </summary>
    Private cProject As clsProject

    Public Sub New(ByRef ProjectClass As clsProject)
        MyBase.New()
        InitializeComponent()
        cProject = ProjectClass
        FillLists()
    End Sub

    ''' <summary>
    ''' Each row's Tag holds the book's or part's ID, which the delete and rename handlers use to
    ''' find it again, so rows and IDs must stay paired.
    ''' </summary>
    Private Sub FillLists()
        ListBooks.Items.Clear()
        For Each cBook As clsBook In cProject.Books
            ListBooks.Items.Add(cBook.Title).Tag = cBook.ID
        Next
        ListParts.Items.Clear()
        For Each cPart As clsPart In cProject.Parts
            ListParts.Items.Add(cPart.Title).Tag = cPart.ID
        Next
    End Sub

    ''' <summary>
    ''' Saves first and then rebuilds both lists, so that they show the project as it now stands
    ''' after an add or a delete.
    ''' </summary>
    Private Sub Changed()
        cProject.QuickSave()
        FillLists()
    End Sub

    Private Sub cmdNewBook_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNewBook.Click
        ' The placeholder title is meant to be replaced by editing the new row's label.
        cProject.AddBook(New clsBook With {.Title = "New Book"})
        Changed()
    End Sub

    Private Sub cmdNewPart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNewPart.Click
        cProject.AddPart(New clsPart With {.Title = "New Part"})
        Changed()
    End Sub

    ''' <summary>
    ''' Rows are removed from the project only; the list is left alone during the loop, and Changed
    ''' then redraws it, even when nothing was selected.
    ''' </summary>
    Private Sub cmdDeleteBook_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDeleteBook.Click
        For Each Row As ListViewItem In ListBooks.SelectedItems
            cProject.Books.RemoveBookByID(CInt(Row.Tag))
        Next
        Changed()
    End Sub

    Private Sub cmdDeletePart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDeletePart.Click
        For Each Row As ListViewItem In ListParts.SelectedItems
            cProject.Parts.RemovePartByID(CInt(Row.Tag))
        Next
        Changed()
    End Sub

    Private Sub ListBooks_AfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs) Handles ListBooks.AfterLabelEdit
        ' A label left unchanged comes back as Nothing.
        If e.Label Is Nothing Then Exit Sub
        ' Needs no refill, since the row already shows the edited text.
        cProject.BookByID(CInt(ListBooks.Items(e.Item).Tag)).Title = e.Label
        cProject.QuickSave()
    End Sub

    Private Sub ListParts_AfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs) Handles ListParts.AfterLabelEdit
        If e.Label Is Nothing Then Exit Sub
        cProject.PartByID(CInt(ListParts.Items(e.Item).Tag)).Title = e.Label
        cProject.QuickSave()
    End Sub

    Private Sub frmEditBooksParts_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
    End Sub
End Class
