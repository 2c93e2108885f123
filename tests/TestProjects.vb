Imports System.IO
Imports yW5Lib

''' <summary>
''' Projects for the job tests, made through the project model as the main window makes them.
''' </summary>
Friend Module TestProjects

    Public Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "ProgramTests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Public Function SceneRTF(ByVal Text As String) As String
        Return "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0\fs20 " & Text & "\par}"
    End Function

    ''' <summary>
    ''' A saved project "Novel" in a folder of its own: chapters "Chapter 1" (scenes "Arrival" and
    ''' "Storm") and "Chapter 2" (scene "Escape"), characters Tom (viewpoint of Arrival) and Ann,
    ''' location Harbour, item Lantern, and the note Idea. Returns the project file.
    ''' </summary>
    Public Function MakeNovel(Optional ByVal V6 As Boolean = False) As String
        Dim FileName As String = Path.Combine(NewFolder(), If(V6, "Novel.yw6", "Novel.yw5"))
        Dim cProject As New clsProject
        cProject.AuthorName = "A. Writer"
        cProject.Title = "Novel"
        cProject.FileWithPath = FileName
        cProject.V6File = V6
        Dim Tom As Integer = cProject.AddNewChar()
        cProject.CharByID(Tom).Title = "Tom"
        Dim Ann As Integer = cProject.AddNewChar()
        cProject.CharByID(Ann).Title = "Ann"
        Dim Harbour As Integer = cProject.AddNewLocation()
        cProject.LocationByID(Harbour).Title = "Harbour"
        Dim Lantern As Integer = cProject.AddNewItem()
        cProject.ItemByID(Lantern).Title = "Lantern"
        Dim Texts()() As String = {New String() {"Arrival", "Tom came to the harbour at dusk."}, New String() {"Storm", "The storm broke over the town."}}
        Dim ChID As Integer = cProject.AddNewChapter()
        For Each Scene() As String In Texts
            Dim cScene As clsScene = cProject.SceneByID(cProject.AddNewScene(ChID))
            cScene.Title = Scene(0)
            cScene.TextRTF = SceneRTF(Scene(1))
        Next
        Dim First As clsScene = cProject.SceneByID(cProject.ChapterByID(ChID).SceneIDByIndex(1))
        First.AddCharByID(Tom)
        First.AddLocationByID(Harbour)
        First.AddItemByID(Lantern)
        Dim Ch2 As Integer = cProject.AddNewChapter()
        Dim Escape As clsScene = cProject.SceneByID(cProject.AddNewScene(Ch2))
        Escape.Title = "Escape"
        Escape.TextRTF = SceneRTF("Ann ran down the quay with the lantern.")
        Escape.AddCharByID(Ann)
        cProject.AddNote(New clsNote With {.Title = "Idea", .DescText = "A twist at the end."})
        If Not cProject.CriticalSave() Then Throw New IOException("The test project was not saved: " & FileName)
        cProject.UnlockProject(FileName)
        Return FileName
    End Function
End Module
