Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms
Imports BelroZa.XMLClasses
Imports Xunit
Imports yW5Lib

' The project model as the main program drives it: new projects saved and loaded in each format,
' the lock, the backup, the older formats imported, and records exported and imported.
Public Class ModelTests

    ''' <summary>
    ''' A minimal one-paragraph RTF shared by new projects and by the old-format files, so "The
    ''' first scene." can be checked after every kind of save and import.
    ''' </summary>
    Private Const SceneRTF As String = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0\fs20 The first scene.\par}"

    Private Shared Function NewFolder() As String
        ' A new GUID-named folder under the temp path for each call, so tests never share files.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "ModelTests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ' Closes each message box a job shows while it runs, as the user would.
    Private Shared Function AnswerDialogs() As Timer
        ' Every 100 ms the timer closes each open form whose type name is MessageBoxForm; ToList
        ' copies the open-forms list first, so closing a form does not change the collection being
        ' walked.
        Dim Answer As New Timer With {.Interval = 100}
        AddHandler Answer.Tick, Sub()
                                    For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList
                                        If Dialog.GetType.Name = "MessageBoxForm" Then Dialog.Close()
                                    Next
                                End Sub
        ' The timer is returned started, so Using disposes it, and stops it, once the job under
        ' test is done.
        Answer.Start()
        Return Answer
    End Function

    ' A project made as the new-project wizard and the main window make one.
    Private Shared Function NewProject(ByVal File As String, ByVal V6 As Boolean) As clsProject
        Dim cProject As New clsProject
        cProject.AuthorName = "A. Writer"
        cProject.Title = "Novel"
        cProject.FileWithPath = File
        cProject.V6File = V6
        ' AddNewChapter returns the new chapter's ID, which the scenes are then added to.
        Dim ChID As Integer = cProject.AddNewChapter()
        Dim First As clsScene = cProject.SceneByID(cProject.AddNewScene(ChID))
        First.TextRTF = SceneRTF
        cProject.SceneByID(cProject.AddNewScene(ChID)).Title = "Second"
        Dim CharID As Integer = cProject.AddNewChar()
        cProject.CharByID(CharID).Title = "Tom"
        ' AssertSameProject expects this first character added to the scene to be its viewpoint.
        First.AddCharByID(CharID)
        ' The location and item keep their default titles, "New Location" and "New Item", which
        ' AssertSameProject checks.
        First.AddLocationByID(cProject.AddNewLocation())
        First.AddItemByID(cProject.AddNewItem())
        Dim Note As New clsNote With {.Title = "Idea", .DescText = "Twist"}
        cProject.AddNote(Note)
        Return cProject
    End Function

    Private Shared Sub AssertSameProject(ByVal cProject As clsProject)
        Assert.Equal("Novel", cProject.Title)
        Assert.Equal("A. Writer", cProject.AuthorName)
        Assert.Equal(1, cProject.ChapterCount)
        Dim Chapter As clsChapter = cProject.Chapters.ChapterByIndex(1)
        Assert.Equal("Chapter 1", Chapter.Title)
        Assert.Equal(2, Chapter.SceneCount)
        Dim First As clsScene = cProject.SceneByID(Chapter.SceneIDByIndex(1))
        Assert.Contains("The first scene.", First.ConvertedToPlainText)
        Assert.Equal("Second", cProject.SceneByID(Chapter.SceneIDByIndex(2)).Title)
        Assert.Equal("Tom", cProject.CharByID(First.ViewPointID).Title)
        Assert.Equal("New Location", cProject.LocationByID(First.LocationID(1)).Title)
        Assert.Equal("New Item", cProject.ItemByID(First.ItemID(1)).Title)
        Assert.Equal("Twist", cProject.Notes.NoteByIndex(1).DescText)
    End Sub

    <Fact>
    Public Sub NewProjectSavedAsYw5LoadsBackWithItsSceneFiles()
        Dim Folder As String = NewFolder()
        Dim File As String = Path.Combine(Folder, "Novel.yw5")
        Assert.True(NewProject(File, False).CriticalSave)
        ' 2 = one RTF file per scene, including the second scene, which has no text.
        Assert.Equal(2, Directory.GetFiles(Path.Combine(Folder, "RTF5"), "*.rtf").Length)
        Dim cLoaded As New clsProject
        Assert.True(cLoaded.Load(File, False))
        AssertSameProject(cLoaded)
        ' Unlocking removes the .lock file that Load created.
        cLoaded.UnlockProject(File)
    End Sub

    <Fact>
    Public Sub NewProjectSavedAsYw6KeepsItsSceneTextInsideTheFile()
        Dim Folder As String = NewFolder()
        Dim File As String = Path.Combine(Folder, "Novel.yw6")
        Assert.True(NewProject(File, True).CriticalSave)
        ' No RTF5 folder is made; the scene text is stored inside the .yw6 file itself.
        Assert.False(Directory.Exists(Path.Combine(Folder, "RTF5")))
        Assert.Contains("The first scene.", IO.File.ReadAllText(File))
        Dim cLoaded As New clsProject
        Assert.True(cLoaded.Load(File, False))
        AssertSameProject(cLoaded)
        cLoaded.UnlockProject(File)
    End Sub

    <Fact>
    Public Sub ProjectSavedToOneFileLoadsWithoutItsFolder()
        Dim cProject As clsProject = NewProject(Path.Combine(NewFolder(), "Novel.yw5"), False)
        Assert.True(cProject.CriticalSave)
        ' As Tools > Backups > Save project content to single file does.
        Dim Own As String = cProject.FileWithPath
        ' FullSaveYWCompacted5 writes to FileWithPath, so the path points at the export folder for
        ' the save and is set back afterwards.
        cProject.FileWithPath = Path.Combine(cProject.ExportFolder(), "Novel.ywc5")
        Assert.True(cProject.FullSaveYWCompacted5())
        Dim OneFile As String = Path.Combine(NewFolder(), "Novel.ywc5")
        ' The copy goes into a fresh folder with no scene files next to it, so the load must take
        ' everything from the single file.
        File.Copy(cProject.FileWithPath, OneFile)
        cProject.FileWithPath = Own
        Dim cLoaded As New clsProject
        ' Any message the load shows is closed, so it cannot block the test.
        Using AnswerDialogs()
            Assert.True(cLoaded.Load(OneFile, False))
        End Using
        AssertSameProject(cLoaded)
        cLoaded.UnlockProject(OneFile)
    End Sub

    <Fact>
    Public Sub LockRefusesASecondOpenUntilUnlocked()
        Dim File As String = Path.Combine(NewFolder(), "Novel.yw5")
        Assert.True(NewProject(File, False).CriticalSave)
        Dim cFirst As New clsProject
        Assert.True(cFirst.Load(File, False))
        ' The lock is the project path with ".lock" appended.
        Assert.True(IO.File.Exists(File & ".lock"))
        Dim cSecond As New clsProject
        ' The refused load shows a message, which the timer closes; Load then returns False.
        Using AnswerDialogs()
            Assert.False(cSecond.Load(File, False))
        End Using
        ' The refused load leaves the second project empty.
        Assert.True(cSecond.IsEmpty)
        cFirst.UnlockProject(File)
        Assert.False(IO.File.Exists(File & ".lock"))
        ' Once the first holder unlocks, the same load succeeds.
        Assert.True(cSecond.Load(File, False))
        cSecond.UnlockProject(File)
    End Sub

    ' Two writers of one project share a collaboration folder: one's saved changes and deletions
    ' reach the other, but the project's password stays out of the shared files.
    <Fact>
    Public Sub CollaboratorReceivesChangesAndDeletionsButNotThePassword()
        Dim Folder As String = NewFolder()
        ' Both writers start from the same content, each in its own folder.
        Dim Mine As clsProject = NewProject(Path.Combine(NewFolder(), "Novel.yw5"), False)
        Dim Theirs As clsProject = NewProject(Path.Combine(NewFolder(), "Novel.yw5"), False)
        For Each cProject As clsProject In {Mine, Theirs}
            cProject.AddBook(New clsBook With {.Title = "Book One"})
            Assert.True(cProject.CriticalSave)
        Next
        ' CollabUser is a shared setting that names the writer; it is cleared at the end so later
        ' tests do not see it.
        SJVars.clsShared.cSettings.sSet("CollabUser", "Me")
        Dim cCollab As New clsCollab(Mine.FileWithPath) With {.CollabProject = True, .CollabFolder = Folder}
        Mine.UsePassword = True
        Mine.Password = "secret"
        Mine.AddBook(New clsBook With {.Title = "Book Two"})
        Assert.True(Mine.CriticalSave)
        ' The diff is written after the password and the second book are saved, so the shared file
        ' holds both changes and the password would show if it were included.
        Assert.True(cCollab.CreateDiff(Mine, Mine.FileWithPath))
        cCollab.DeleteLocation(Mine.Locations.Cast(Of clsLocation).First.ID, "New Location")
        ' Single also requires exactly one .xml file in the shared folder after both the diff and
        ' the deletion.
        Assert.DoesNotContain("<Password>", File.ReadAllText(Directory.GetFiles(Folder, "*.xml").Single))

        ' Switching the user makes the diff from "Me" count as another writer's work for "Them" to
        ' apply.
        SJVars.clsShared.cSettings.sSet("CollabUser", "Them")
        cCollab = New clsCollab(Theirs.FileWithPath) With {.CollabProject = True, .CollabFolder = Folder}
        cCollab.ApplyDiffs(Theirs)
        cCollab.ApplyDeletes(Theirs)
        Assert.Equal({"Book One", "Book Two"}, Theirs.Books.Cast(Of clsBook).Select(Function(b) b.Title))
        ' The deletion removed the only location, the one each new project gets.
        Assert.Equal(0, Theirs.Locations.Count)
        SJVars.clsShared.cSettings.sSet("CollabUser", "")
    End Sub

    <Fact>
    Public Sub FullBackupZipHoldsTheProjectAndItsSceneFiles()
        Dim cProject As clsProject = NewProject(Path.Combine(NewFolder(), "Novel.yw5"), False)
        Assert.True(cProject.CriticalSave)
        ' With True, the backup includes the scene files; TodaysBackupFilename(True) then names
        ' the same zip.
        Assert.True(cProject.BackupProject(True))
        Using Zip As ZipArchive = ZipFile.OpenRead(cProject.TodaysBackupFilename(True))
            ' Entry paths are compared with "/" whatever separator the zip used.
            Dim Names As List(Of String) = Zip.Entries.Select(Function(e) e.FullName.Replace("\", "/")).ToList
            Assert.Contains("Novel.yw5", Names)
            ' 2 = one RTF5 file per scene.
            Assert.Equal(2, Names.Where(Function(n) n.StartsWith("RTF5/")).Count)
        End Using
    End Sub

    ' A version-4 project in its tagged format; with Embedded the scene text stands in the file
    ' (.ywc4), else in RTF\.
    Friend Shared Function WriteYW4(ByVal Folder As String, ByVal Embedded As Boolean) As String
        Dim cXml As New clsXml
        ' Scene 7 links character 5, location 2 and item 4, the IDs of the records written below.
        Dim Scene As String = "<SCENE><ID>7</ID><Title>Opening</Title><BelongsToChID>3</BelongsToChID><Status>2</Status>" &
            "<CHARACTERS><CHARID>5</CHARID></CHARACTERS><LOCATIONS><LocID>2</LocID></LOCATIONS><ITEMS><ITEMID>4</ITEMID></ITEMS>"
        If Embedded Then
            ' The embedded text is Base64-encoded and wrapped in CDATA.
            Scene &= "<SCENERTF><![CDATA[" & cXml.EncodeMime64String(SceneRTF) & "]]></SCENERTF>"
        Else
            Scene &= "<RTFFile>RTF_00007.rtf</RTFFile>"
            Directory.CreateDirectory(Path.Combine(Folder, "RTF"))
            File.WriteAllText(Path.Combine(Folder, "RTF", "RTF_00007.rtf"), SceneRTF)
        End If
        ' EncloseString encodes the ampersand in "Old & Gold"; the import must read it back as
        ' "&". Major=-1 is expected to come in as True.
        Dim Text As String = "<YWRITER4><PROJECT>" & cXml.EncloseString("Old & Gold", "Title") & "<AuthorName>A. Writer</AuthorName></PROJECT>" &
            "<LOCATIONS><LOCATION><ID>2</ID><Title>Harbour</Title></LOCATION></LOCATIONS>" &
            "<ITEMS><ITEM><ID>4</ID><Title>Key</Title></ITEM></ITEMS>" &
            "<CHARACTERS><CHARACTER><ID>5</ID><Title>Ann</Title><Major>-1</Major></CHARACTER></CHARACTERS>" &
            "<PROJECTNOTES><PROJECTNOTE><ID>1</ID><Title>Idea</Title><Desc>Twist</Desc></PROJECTNOTE></PROJECTNOTES>" &
            "<SCENES>" & Scene & "</SCENE><SCENE><ID>8</ID><Title>Ending</Title><BelongsToChID>3</BelongsToChID>" &
            If(Embedded, "", "<RTFFile>RTF_00007.rtf</RTFFile>") & "</SCENE></SCENES>" &
            "<CHAPTERS><CHAPTER><ID>3</ID><Title>Start</Title><SCENES><SCID>8</SCID><SCID>7</SCID></SCENES></CHAPTER></CHAPTERS></YWRITER4>"
        Dim ProjectFile As String = Path.Combine(Folder, If(Embedded, "Old.ywc4", "Old.yw4"))
        ' One element a line, as the program wrote them.
        File.WriteAllText(ProjectFile, Text.Replace("><", ">" & vbCrLf & "<"))
        Return ProjectFile
    End Function

    ' What every import must bring over: the chapter with its scenes in order, the scene's text and
    ' links, and the records.
    Private Shared Sub AssertImported(ByVal cProject As clsProject, ByVal Title As String)
        Assert.Equal(Title, cProject.Title)
        Assert.Equal("Start", cProject.ChapterByID(3).Title)
        ' Scene 8 first, then 7, as the chapter listed them.
        Assert.Equal(8, cProject.ChapterByID(3).SceneIDByIndex(1))
        Assert.Equal(7, cProject.ChapterByID(3).SceneIDByIndex(2))
        Dim Scene As clsScene = cProject.SceneByID(7)
        Assert.Equal("Opening", Scene.Title)
        Assert.Contains("The first scene.", Scene.ConvertedToPlainText)
        Assert.Equal("Ann", cProject.CharByID(Scene.ViewPointID).Title)
        Assert.True(cProject.CharByID(5).Major)
        Assert.Equal("Harbour", cProject.LocationByID(Scene.LocationID(1)).Title)
        Assert.Equal("Key", cProject.ItemByID(Scene.ItemID(1)).Title)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Version4ProjectImportsAndSavesAsYw5(ByVal Embedded As Boolean)
        Dim Folder As String = NewFolder()
        Dim OldFile As String = WriteYW4(Folder, Embedded)
        Dim cProject As New clsProject
        ' The import fills the empty project from the old file.
        Assert.True(New clsImportYW4().ImportYW4(cProject, OldFile))
        AssertImported(cProject, "Old & Gold")
        Assert.Equal("Twist", cProject.Notes.NoteByID(1).DescText)
        Assert.True(cProject.CriticalSave)
        ' Saving puts the .yw5 file beside the old one, under the same name.
        Assert.Equal(Path.Combine(Folder, "Old.yw5"), cProject.FileWithPath)
        ' 2 = one RTF5 file per imported scene.
        Assert.Equal(2, Directory.GetFiles(Path.Combine(Folder, "RTF5"), "*.rtf").Length)
    End Sub

    ' A version-3 project: the project settings file names one settings file a collection in Data,
    ' which lists one settings file a record; scene text is in RTF\.
    Friend Shared Function WriteYW3(ByVal Folder As String, ByVal MissingScene As Boolean) As String
        Dim Data As String = Path.Combine(Folder, "Data")
        Directory.CreateDirectory(Data)
        Directory.CreateDirectory(Path.Combine(Folder, "RTF"))
        ' Writes a file in Data, with "|" turned into LF line ends.
        Dim Write = Sub(Name As String, Lines As String) File.WriteAllText(Path.Combine(Data, Name), Lines.Replace("|", vbLf))
        Write("Chapters.ini", "Chapters_1=Ch3.ini")
        ' The chapter lists scene 8 before scene 7, as in the yWriter4 file.
        Write("Ch3.ini", "ID=3|Title=Start|Scenes_1=8|Scenes_2=7")
        Write("Scenes.ini", "Scenes_1=Sc7.ini|Scenes_2=Sc8.ini")
        Write("Sc7.ini", "ID=7|Title=Opening|BelongsToChID=3|RTFFile=Sc7.rtf|ViewpointID=5|Locations_1=2|Items_1=4")
        ' With MissingScene, Sc8.ini is not written although Scenes.ini still lists it.
        If Not MissingScene Then Write("Sc8.ini", "ID=8|Title=Ending|BelongsToChID=3|RTFFile=Sc8.rtf")
        File.WriteAllText(Path.Combine(Folder, "RTF", "Sc7.rtf"), SceneRTF)
        File.WriteAllText(Path.Combine(Folder, "RTF", "Sc8.rtf"), SceneRTF)
        Write("Chars.ini", "Characters_1=Char5.ini")
        ' The biography is read from the separate file named by BioFile.
        Write("Char5.ini", "ID=5|Title=Ann|Major=True|BioFile=Char5Bio.txt")
        Write("Char5Bio.txt", "Born at sea.")
        Write("Locs.ini", "Locations_1=Loc2.ini")
        Write("Loc2.ini", "ID=2|Title=Harbour")
        Write("Items.ini", "Items_1=Item4.ini")
        Write("Item4.ini", "ID=4|Title=Key")
        Dim ProjectFile As String = Path.Combine(Folder, "Old.yw3")
        File.WriteAllText(ProjectFile, "Title=Three|Author=A. Writer|ChapterFile=Chapters.ini|SceneFile=Scenes.ini|CharacterFile=Chars.ini|LocationFile=Locs.ini|ItemFile=Items.ini".Replace("|", vbLf))
        Return ProjectFile
    End Function

    <Fact>
    Public Sub Version3ProjectImportsAndSavesAsYw5()
        Dim Folder As String = NewFolder()
        Dim cProject As New clsProject
        Assert.True(New clsImportYW3().ImportYW3(cProject, WriteYW3(Folder, False)))
        AssertImported(cProject, "Three")
        Assert.Equal("Born at sea.", cProject.CharByID(5).Bio)
        Assert.True(cProject.CriticalSave)
        Assert.True(File.Exists(Path.Combine(Folder, "Old.yw5")))
    End Sub

    <Fact>
    Public Sub Version3ProjectWithAMissingSceneFileIsNotImported()
        Dim cProject As clsProject = NewProject(Path.Combine(NewFolder(), "Novel.yw5"), False)
        Assert.False(New clsImportYW3().ImportYW3(cProject, WriteYW3(NewFolder(), True)))
        ' The failed import leaves the open project as it was: its title and both scenes.
        Assert.Equal("Novel", cProject.Title)
        Assert.Equal(2, cProject.SceneCount)
    End Sub

    <Fact>
    Public Sub Version2ProjectComesInAsOneSceneToConvert()
        Dim OldFile As String = Path.Combine(NewFolder(), "Old.yw2")
        File.WriteAllText(OldFile, "Old book" & vbCrLf & "<@@@>" & vbCrLf & "Desc=Opening" & vbCrLf & "Content=It began.")
        Dim cProject As clsProject = NewProject(Path.Combine(NewFolder(), "Novel.yw5"), False)
        Assert.True(New clsImportYW2().ImportYW2(cProject, OldFile))
        ' NewProject has one chapter, so the imported chapter is at index 2.
        Dim Chapter As clsChapter = cProject.Chapters.ChapterByIndex(2)
        Assert.Equal("Old.yw2", Chapter.Title)
        Dim Scene As clsScene = cProject.SceneByID(Chapter.SceneIDByIndex(1))
        Assert.Contains("<@@@>", Scene.ConvertedToPlainText)
        Assert.True(Scene.ContainsYW2Code)
    End Sub

    <Fact>
    Public Sub RecordsExportedToXmlImportIntoAnotherProject()
        Dim Folder As String = NewFolder()
        Dim cSource As clsProject = NewProject(Path.Combine(Folder, "Novel.yw5"), False)
        Dim cTarget As clsProject = NewProject(Path.Combine(NewFolder(), "Other.yw5"), False)
        Dim CharsFile As String = Path.Combine(Folder, "Chars.xml")
        Dim LocsFile As String = Path.Combine(Folder, "Locs.xml")
        Dim ItemsFile As String = Path.Combine(Folder, "Items.xml")
        ' The exports show messages, which the timer closes.
        Using AnswerDialogs()
            Assert.True(cSource.ExportCharacters(CharsFile))
            Assert.True(cSource.ExportLocations(LocsFile))
            Assert.True(cSource.ExportItems(ItemsFile))
        End Using
        Assert.True(cTarget.ImportCharacters(CharsFile))
        Assert.True(cTarget.ImportLocations(LocsFile))
        Assert.True(cTarget.ImportItems(ItemsFile))
        ' Imported records take new IDs after the target's own.
        Assert.Equal(2, cTarget.CharCount)
        Assert.Equal("Tom", cTarget.Chars.CharByIndex(2).Title)
        ' The target already has one character with ID 1, so the imported Tom takes the next ID,
        ' 2.
        Assert.Equal(2, cTarget.Chars.CharByIndex(2).ID)
        Assert.Equal(2, cTarget.LocationCount)
        Assert.Equal(2, cTarget.ItemCount)
    End Sub
End Class
