Imports System.Windows.Forms
Imports Xunit

' The main window as the program starts it.
Public Class MainWindowTests

    <Fact>
    Public Sub StartsWithAProjectsChaptersAndScenesListed()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Chapters As ListView = Program.Main.ListChapters
            Assert.Equal({"Chapter 1", "Chapter 2"}, Chapters.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Chapters.Items(0).Selected = True
            ' The pause gives the chapter selection time to fill the scene list before it is read.
            ProgramWindow.Wait(200)
            Dim Scenes As ListView = Program.Main.ListScenes
            ' The title is looked for in every column of each item, so the test does not depend on
            ' which column shows it.
            Assert.Contains(Scenes.Items.Cast(Of ListViewItem), Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = "Arrival"))
            Assert.Contains(Scenes.Items.Cast(Of ListViewItem), Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = "Storm"))
        End Using
    End Sub
End Class
