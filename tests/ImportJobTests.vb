Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports yW5Lib

' The import jobs from the running program: each source file is written by the test, and the
' project the program holds afterwards is checked against it.
Public Class ImportJobTests

    ''' <summary>
    ''' Lists chapter titles in the order the project's chapter collection holds them, so each array
    ''' assertion checks order as well as names.
    ''' </summary>
    Private Shared Function Titles(ByVal cProject As clsProject) As String()
        Return cProject.Chapters.Cast(Of clsChapter).Select(Function(c) c.Title).ToArray
    End Function

    ''' <summary>
    ''' Chapter and scene positions are 1-based, as the callers use them: (1, 1) is the first scene
    ''' of the first chapter. Trim lets assertions ignore whitespace around the converted plain
    ''' text.
    ''' </summary>
    Private Shared Function SceneText(ByVal cProject As clsProject, ByVal Chapter As Integer, ByVal Scene As Integer) As String
        Return cProject.SceneByID(cProject.Chapters.ChapterByIndex(Chapter).SceneIDByIndex(Scene)).ConvertedToPlainText.Trim
    End Function

    ''' <summary>
    ''' Asserts that a scene made from plain text keeps its lines and accents in the main window,
    ''' in its count of 7 words, in the editor and in the file the editor saves.
    ''' </summary>
    Private Shared Sub AssertPlainTextKept(ByVal Program As ProgramWindow, ByVal Title As String)
        ' The scene is opened in the editor by its title, and Editor.ID is then used to find the
        ' same scene in the list, the project and the saved file.
        Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, Title)
        ' Scene list items are keyed by the scene ID as a string, and the word column is read as
        ' text; "Des années plus tard Ils se revirent." counts Des, années, plus, tard, Ils, se,
        ' revirent. = 7.
        Assert.Equal("7", Program.Main.ListScenes.Items(CStr(Editor.ID)).SubItems(Program.Main.colWords.Index).Text)
        ' The main window and the editor show the line break as LF alone, while the saved file
        ' holds CRLF; TrimEnd drops any trailing break before comparing.
        Assert.Equal("Des années plus tard" & vbLf & "Ils se revirent.", Program.Main.txtBody.Text.TrimEnd)
        Assert.Equal("Des années plus tard" & vbLf & "Ils se revirent.", Editor.txtMain.Text.TrimEnd)
        ' Saving first means the text read back from the project file is what the editor wrote,
        ' not what the import wrote.
        Editor.mnuSave.PerformClick()
        Assert.Equal("Des années plus tard" & vbCrLf & "Ils se revirent.", EditorJobTests.SavedText(Program.Project.FileWithPath, Program.Project.SceneByID(Editor.ID)))
        ' Disposing closes the editor, so a later step of the calling test opens a new one.
        Editor.Dispose()
    End Sub

    ' A manuscript: two chapters and scene breaks, and what the caller puts before the first heading,
    ' ending without a line break; as RTF, each line ends with \par but the last.
    Private Shared Function WriteWork(ByVal Text As String, Optional ByVal Rtf As Boolean = False) As String
        ' Each call gets its own folder, so two manuscripts in one test never share a path.
        Dim Source As String = Path.Combine(NewFolder(), If(Rtf, "Work.rtf", "Work.txt"))
        ' In RTF, "|" becomes a \par paragraph mark and è becomes the code-page 1252 escape \'e8,
        ' so "Fourth scène." is written as "Fourth sc\'e8ne."; only è is escaped, so RTF text
        ' passed in must hold no other non-ASCII character. In text, "|" becomes CRLF and the
        ' default UTF-8 encoding keeps the è.
        File.WriteAllText(Source, If(Rtf, "{\rtf1\ansi\ansicpg1252{\fonttbl{\f0 Arial;}}\f0 " & Text.Replace("è", "\'e8").Replace("|", "\par ") & "}", Text.Replace("|", vbCrLf)))
        Return Source
    End Function

    ' The .yw5 import reads a text manuscript, the .yw6 import an RTF one that begins with its
    ' first heading; the saved project is read back.
    Private Shared Sub ImportWork(ByVal V6 As Boolean)
        ' The Using block disposes the program window, and the project it holds, when the test
        ' ends, even when an assertion fails.
        Using Program As New ProgramWindow(MakeNovel())
            ' The .yw5 source starts with "The Work|Opening words." before its first heading,
            ' which should become a prologue; the .yw6 source gets an empty prefix and so begins
            ' at "Chapter 1".
            Dim Source As String = WriteWork(If(V6, "", "The Work|Opening words.|") & "Chapter 1|First scene.|* * *|Second scene.|Chapter 2|Third scene.|* * *|Fourth scène.", V6)
            Dim NewProject As String = Path.Combine(NewFolder(), If(V6, "Work.yw6", "Work.yw5"))
            ' All answers are set up before the menu click, because the click runs the whole job,
            ' with its message, its import form and its save dialog, before the assertions run.
            Program.AnswerMessage("Importing a work in progress", "OK")
            ' The import form is filled with the manuscript's path and confirmed, as a user would
            ' do it.
            Program.Answer(Of yWriter6.frmImportWIP)(Sub(f)
                                                         f.txtWipFile.Text = Source
                                                         ProgramWindow.Press(f, "OK")
                                                     End Sub)
            ' The save dialog is answered with the path of the new project, whose extension
            ' matches the chosen import.
            Program.AnswerFile(NewProject)
            ' Each format has its own menu item: the .yw6 import and the general project import.
            If V6 Then Program.Main.ImportWIPToV6.PerformClick() Else Program.Main.mnuImportProject.PerformClick()
            Assert.Equal(NewProject, Program.Project.FileWithPath)
            ' The project is loaded again from disk into a separate clsProject, which shows that
            ' the import saved its result and did not only hold it in memory.
            Dim cProject As New clsProject
            Assert.True(cProject.Load(NewProject, True))
            ' Both cases expect a "Prologue" chapter first; for the RTF source, which starts at
            ' its heading, the prologue scene's text is empty.
            Assert.Equal({"Prologue", "Chapter 1", "Chapter 2"}, Titles(cProject))
            ' Each chapter's heading line is left out; the prologue, with no heading, keeps all.
            Assert.Equal(If(V6, "", "The Work" & vbLf & "Opening words."), SceneText(cProject, 1, 1).Replace(vbCr, ""))
            ' Inside a chapter, the "* * *" line splits scenes and is not kept in either scene's
            ' text.
            Assert.Equal("First scene.", SceneText(cProject, 2, 1))
            Assert.Equal("Second scene.", SceneText(cProject, 2, 2))
            Assert.Equal("Third scene.", SceneText(cProject, 3, 1))
            ' The è must survive both routes: the RTF escape and the UTF-8 text file.
            Assert.Equal("Fourth scène.", SceneText(cProject, 3, 2))
            ' In the project the program holds, a scene's title is taken from its text, here
            ' "First scene.".
            Assert.Equal("First scene.", Program.Project.SceneByID(Program.Project.Chapters.ChapterByIndex(2).SceneIDByIndex(1)).Title)
        End Using
    End Sub

    ''' <summary>
    ''' Runs the plain-text manuscript through the .yw5 import.
    ''' </summary>
    <Fact>
    Public Sub WorkInProgressAsYw5()
        ImportWork(False)
    End Sub

    ''' <summary>
    ''' Runs the RTF manuscript, which has no text before its first heading, through the .yw6
    ''' import.
    ''' </summary>
    <Fact>
    Public Sub WorkInProgressAsYw6()
        ImportWork(True)
    End Sub

    <Fact>
    Public Sub OutlineFileIntoScenes()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Outline As String = Path.Combine(NewFolder(), "Outline.txt")
            ' The outline has four non-blank lines and one blank line. With three scenes to a
            ' chapter this gives 3 + 1, and the single scene in the second chapter shows that the
            ' blank line did not become a scene; if it had, the count would be 3 + 2.
            File.WriteAllText(Outline, "Tom arrives. He is tired." & vbCrLf & vbCrLf & "A storm! It rains." & vbCrLf & "Ann flees." & vbCrLf & "The end." & vbCrLf)
            Dim NewProject As String = Path.Combine(NewFolder(), "Outlined.yw5")
            ' Two file dialogs follow the message, answered in order: first the outline to read,
            ' then the path for the new project.
            Program.AnswerMessage("Importing an outline", "OK")
            Program.AnswerFile(Outline)
            Program.AnswerFile(NewProject)
            ChapterSceneJobTests.Choose(Program, Program.Main.mnuImportSceneFile)
            Dim cProject As clsProject = Program.Project
            ' The new project's title is a fixed name, not taken from either file name.
            Assert.Equal("Imported Project", cProject.Title)
            ' Three scenes a chapter, each titled with its first sentence.
            Assert.Equal({"Chapter 1", "Chapter 2"}, Titles(cProject))
            Assert.Equal(2, Program.Main.ListChapters.Items.Count)
            Dim First As clsScene = cProject.SceneByID(cProject.Chapters.ChapterByIndex(1).SceneIDByIndex(1))
            Assert.Equal("Tom arrives.", First.Title)
            ' The description keeps the whole line, while the title holds only its first sentence.
            Assert.Equal("Tom arrives. He is tired.", First.DescText)
            ' "!" ends a sentence as well as ".", so the title stops at "A storm!".
            Assert.Equal("A storm!", cProject.SceneByID(cProject.Chapters.ChapterByIndex(1).SceneIDByIndex(2)).Title)
            Assert.Equal(1, cProject.Chapters.ChapterByIndex(2).SceneCount)
            ' The new project is written to the path given in the save dialog.
            Assert.True(File.Exists(NewProject))
        End Using
    End Sub

    <Fact>
    Public Sub TypedOutline()
        Using Program As New ProgramWindow(MakeNovel())
            Program.Answer(Of yWriter6.frmImportOutline)(Sub(f)
                                                             ' Each line starts with a tag. A [desc] line
                                                             ' describes the [chapter] or [scene] just above it,
                                                             ' and "|" stands for the line breaks between
                                                             ' entries.
                                                             f.txtMain.Text = "[chapter] Act One|[desc] The start|[scene] Meeting|[desc] They meet|[scene] Parting|[chapter] Act Two|[scene] Return".Replace("|", vbCrLf)
                                                             ProgramWindow.Press(f, "Preview")
                                                             ProgramWindow.Press(f, "OK")
                                                         End Sub)
            ' The outline is applied to the open project instead of creating a new one.
            Program.Main.ApplyOutlineToolStripMenuItem.PerformClick()
            Dim cProject As clsProject = Program.Project
            ' The new chapters are added after the two existing ones, so Act One is at index 3 and
            ' Act Two at index 4.
            Assert.Equal({"Chapter 1", "Chapter 2", "Act One", "Act Two"}, Titles(cProject))
            Dim ActOne As clsChapter = cProject.Chapters.ChapterByIndex(3)
            ' The first [desc] follows a [chapter] line, so it goes to the chapter; the second
            ' follows a [scene] line, so it goes to that scene.
            Assert.Equal("The start", ActOne.DescText)
            Assert.Equal("Meeting", cProject.SceneByID(ActOne.SceneIDByIndex(1)).Title)
            Assert.Equal("They meet", cProject.SceneByID(ActOne.SceneIDByIndex(1)).DescText)
            Assert.Equal("Parting", cProject.SceneByID(ActOne.SceneIDByIndex(2)).Title)
            ' The counts come from the tags: two [chapter] lines, and three [scene] lines
            ' (Meeting, Parting, Return).
            Assert.Contains("Added 2 chapters and 3 scenes.", Program.Messages.Last)
        End Using
    End Sub

    ' Answers the job's question and file dialog as the user does.
    Private Shared Sub ImportFile(ByVal Program As ProgramWindow, ByVal Item As ToolStripItem, ByVal Question As String, ByVal FileName As String)
        ' The answers are queued in the order the job asks: its question first, then its file
        ' dialog.
        Program.AnswerMessage(Question, "OK")
        Program.AnswerFile(FileName)
        ChapterSceneJobTests.Choose(Program, Item)
    End Sub

    <Fact>
    Public Sub Version2Project()
        Using Program As New ProgramWindow(MakeNovel())
            Dim OldFile As String = Path.Combine(NewFolder(), "Old.yw2")
            ' A yWriter2 file as the test writes it: a title line, then a "<@@@>" marker, then
            ' Key=Value lines for one record.
            File.WriteAllText(OldFile, "Old book" & vbCrLf & "<@@@>" & vbCrLf & "Desc=Opening" & vbCrLf & "Content=It began.")
            ImportFile(Program, Program.Main.mnuImportyWriter2, "yWriter2 project", OldFile)
            ' The import adds one chapter after the existing two and names it after the file.
            Assert.Equal({"Chapter 1", "Chapter 2", "Old.yw2"}, Titles(Program.Project))
            ' The raw yWriter2 markup, markers included, lands in one scene unconverted;
            ' ConvertVersion2Scene turns such text into scenes.
            Assert.Contains("<@@@>", SceneText(Program.Project, 3, 1))
        End Using
    End Sub

    ' The old project (see ModelTests) replaces the open one, saved as a .yw5 project beside it.
    Private Shared Sub AssertOldProjectOpen(ByVal Program As ProgramWindow, ByVal Title As String, ByVal OldFile As String)
        Assert.Equal(Title, Program.Project.Title)
        ' Only the old project's chapter remains, so the new project replaced the novel that was
        ' open.
        Assert.Equal({"Start"}, Titles(Program.Project))
        Assert.Equal(1, Program.Main.ListChapters.Items.Count)
        ' The chapter "Start" lists scene 8 before scene 7, so position 2 is scene 7, which has
        ' the text in every variant; with embedded text, scene 8 has none.
        Assert.Equal("The first scene.", SceneText(Program.Project, 1, 2))
        ' The new file keeps the old name with a .yw5 extension: Old.yw3 or Old.ywc4 becomes
        ' Old.yw5.
        Assert.Equal(Path.ChangeExtension(OldFile, ".yw5"), Program.Project.FileWithPath)
        Assert.True(File.Exists(Program.Project.FileWithPath))
    End Sub

    <Fact>
    Public Sub Version3Project()
        Using Program As New ProgramWindow(MakeNovel())
            ' The yWriter3 files are written complete, with both scene settings files present.
            Dim OldFile As String = ModelTests.WriteYW3(NewFolder(), False)
            ImportFile(Program, Program.Main.mnuImportyWriter3, "yWriter3 project", OldFile)
            AssertOldProjectOpen(Program, "Three", OldFile)
            ' The old project file is kept as .bak, and the message says how to go back.
            Assert.True(File.Exists(OldFile & ".bak"))
            ' The old .yw3 file no longer exists under its own name; only the .bak copy remains.
            Assert.False(File.Exists(OldFile))
            Assert.Contains("READ THIS CAREFULLY", Program.Messages.Last)
        End Using
    End Sub

    ''' <summary>
    ''' Uses the embedded (.ywc4) variant, whose title "Old &amp; Gold" also checks that the escaped
    ''' ampersand is read back as "&amp;".
    ''' </summary>
    <Fact>
    Public Sub Version4Project()
        Using Program As New ProgramWindow(MakeNovel())
            Dim OldFile As String = ModelTests.WriteYW4(NewFolder(), True)
            ImportFile(Program, Program.Main.mnuImportyWriter4, "yWriter4 project", OldFile)
            AssertOldProjectOpen(Program, "Old & Gold", OldFile)
        End Using
    End Sub

    <Fact>
    Public Sub ConvertVersion2Scene()
        Using Program As New ProgramWindow(MakeNovel())
            ' Scene 3 is given two yWriter2 records, Opening and Closing; Closing names the actor
            ' Ann and holds two lines of accented text.
            Program.Project.SceneByID(3).SetMarkup("Old book|<@@@>|Desc=Opening|Content=It began.|<@@@>|Desc=Closing|Actor=Ann|Content=Des années plus tard|Ils se revirent.".Replace("|", vbCrLf))
            ' List index 1 is the second chapter, which holds scene 3 as its only scene, so the
            ' first item in the scene list is the scene to convert.
            SelectChapters(Program, 1)
            Program.Main.ListScenes.Items(0).Selected = True
            ChapterSceneJobTests.Choose(Program, Program.Main.mnuConvYW2Scn)
            Dim Chapter As clsChapter = Program.Project.Chapters.ChapterByIndex(2)
            ' 3 = the original scene, which stays first, plus one new scene for each of the two
            ' "<@@@>" records.
            Assert.Equal(3, Chapter.SceneCount)
            Dim Closing As clsScene = Program.Project.SceneByID(Chapter.SceneIDByIndex(3))
            Assert.Equal("Opening", Program.Project.SceneByID(Chapter.SceneIDByIndex(2)).Title)
            Assert.Equal("Closing", Closing.Title)
            ' Actor=Ann is matched to the project's existing character Ann, who becomes the
            ' scene's viewpoint.
            Assert.Equal("Ann", Program.Project.CharByID(Closing.ViewPointID).Title)
            ' The Content lines of the Closing record become that scene's text, with its accents
            ' and line break.
            AssertPlainTextKept(Program, "Closing")
        End Using
    End Sub

    <Fact>
    Public Sub AppendAnotherProject()
        ' The appended project has three chapters, so the new ID of its first (3) is the ID its
        ' third had.
        Dim Source As String = MakeNovel(True)
        ' The source project is loaded, extended and saved outside the program.
        Dim cSource As New clsProject
        cSource.Load(Source, True)
        ' AddNewChapter returns the new chapter's ID and AddNewScene returns the new scene's ID,
        ' which lets the third chapter and its "Epilogue" scene be made in one line.
        cSource.SceneByID(cSource.AddNewScene(cSource.AddNewChapter())).Title = "Epilogue"
        cSource.CriticalSave()
        ' The source is unlocked, so the program can open it to append it; Load creates a .lock
        ' file that keeps a second open out.
        cSource.UnlockProject(Source)
        Using Program As New ProgramWindow(MakeNovel())
            Program.AnswerFile(Source)
            Program.Main.AppendYWriter5ProjectToolStripMenuItem.PerformClick()
            Dim cProject As clsProject = Program.Project
            ' The appended chapters keep their titles and come after the open project's two.
            Assert.Equal({"Chapter 1", "Chapter 2", "Chapter 1", "Chapter 2", "Chapter 3"}, Titles(cProject))
            Assert.Equal(5, Program.Main.ListChapters.Items.Count)
            ' 7 = the open project's 3 scenes, plus the source's 3, plus the new Epilogue.
            Assert.Equal(7, cProject.SceneCount)
            ' Index 4 is the appended "Chapter 2", whose first scene's text must come through
            ' unchanged.
            Assert.Equal("Ann ran down the quay with the lantern.", SceneText(cProject, 4, 1))
            ' Each appended scene belongs to the chapter that lists it.
            For k As Integer = 3 To 5
                Dim Chapter As clsChapter = cProject.Chapters.ChapterByIndex(k)
                Assert.Equal(Chapter.ID, cProject.SceneByID(Chapter.SceneIDByIndex(1)).BelongsToChID)
            Next
            ' Characters with the same ID and title count as the same character.
            Assert.Equal(2, cProject.CharCount)
            ' After the IDs are changed, the scene's viewpoint still resolves to Ann.
            Assert.Equal("Ann", cProject.CharByID(cProject.SceneByID(cProject.Chapters.ChapterByIndex(4).SceneIDByIndex(1)).ViewPointID).Title)
        End Using
    End Sub

    <Fact>
    Public Sub FilesAsScenes()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Source As String = Path.Combine(NewFolder(), "Epilogue.txt")
            ' The file's name without its extension becomes the scene's title, "Epilogue".
            File.WriteAllText(Source, "Des années plus tard" & vbCrLf & "Ils se revirent.")
            ' List index 1 selects the second chapter, the one the new scenes are added to.
            SelectChapters(Program, 1)
            Program.AnswerMessage("Select one or more txt/rtf files", "OK")
            Program.AnswerFile(Source)
            Program.Main.ScenesToolStripMenuItem.PerformClick()
            Dim Chapter As clsChapter = Program.Project.Chapters.ChapterByIndex(2)
            ' 2 = the chapter's one existing scene plus the imported file.
            Assert.Equal(2, Chapter.SceneCount)
            Assert.Equal("Epilogue", Program.Project.SceneByID(Chapter.SceneIDByIndex(2)).Title)
            AssertPlainTextKept(Program, "Epilogue")
            ' An RTF file's formatting stays on its accented words through each save in the editor.
            Source = Path.Combine(NewFolder(), "Retour.rtf")
            ' The RTF holds escaped ç and é, one bold run and one italic run.
            File.WriteAllText(Source, "{\rtf1\ansi\ansicpg1252{\fonttbl{\f0 Arial;}}\f0 Le gar\'e7on rentra \b tard\b0 , \i d\'e9\'e7u\i0 .}")
            ImportFile(Program, Program.Main.ScenesToolStripMenuItem, "Select one or more txt/rtf files", Source)
            ' There are two rounds: the second opens the RTF the first save wrote, so formatting
            ' lost on reload would fail on the second pass.
            For Each Opening As Integer In {1, 2}
                Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Retour")
                Editor.mnuSaveAndExit.PerformClick()
                Dim Saved As String = EditorJobTests.SavedRTF(Program.Project.FileWithPath, Program.Project.SceneByID(Editor.ID))
                ' RTFToMarkup writes bold and italic as [b] and [i] tags, so one string checks
                ' both the accents and the formatting.
                Assert.Equal("Le garçon rentra [b]tard[/b], [i]déçu[/i].", EditorJobTests.Reader.RTFToMarkup(Saved).TrimEnd)
            Next
        End Using
    End Sub

    ' A chapter exported for proofing, corrected outside, comes back into its scenes.
    <Fact>
    Public Sub ProofedChaptersBack()
        Using Program As New ProgramWindow(MakeNovel())
            ' List index 0 selects the first chapter, which holds scenes 1 and 2.
            SelectChapters(Program, 0)
            Dim Proof As String = Path.Combine(NewFolder(), "Proof.rtf")
            ' The export asks one question whose text holds "unused", answered No, then asks where
            ' to write the RTF.
            Program.AnswerMessage("unused", "No")
            Program.AnswerFile(Proof)
            Program.Main.ExportChapterToolStripMenuItem.PerformClick()
            ' The exported RTF is corrected outside the program by a plain text replacement of
            ' "dusk" with "dawn".
            File.WriteAllText(Proof, File.ReadAllText(Proof).Replace("dusk", "dawn"))
            Program.AnswerMessage("exported from the same project", "Yes")
            Program.AnswerFile(Proof)
            Program.Main.ImportChapterToolStripMenuItem.PerformClick()
            Assert.Equal("Tom came to the harbour at dawn.", Program.Project.SceneByID(1).ConvertedToPlainText.Trim)
            Assert.Equal("The storm broke over the town.", Program.Project.SceneByID(2).ConvertedToPlainText.Trim)
            ' 2 = both scenes of the exported chapter.
            Assert.Contains("Imported content for 2 scene(s)", Program.Messages.Last)
            ' With the last closing scene tag lost, the scenes before it still come back.
            Dim Text As String = File.ReadAllText(Proof).Replace("dawn", "noon")
            ' Seven characters are removed, the length of "[/ScID]", at the tag's last place, so
            ' only the final scene loses its closing tag.
            File.WriteAllText(Proof, Text.Remove(Text.LastIndexOf("[/ScID]"), 7))
            Program.AnswerMessage("exported from the same project", "Yes")
            Program.AnswerFile(Proof)
            Program.Main.ImportChapterToolStripMenuItem.PerformClick()
            Assert.Equal("Tom came to the harbour at noon.", Program.Project.SceneByID(1).ConvertedToPlainText.Trim)
            Assert.Contains(Program.Messages, Function(m) m.Contains("Closing scene tag not found"))
            ' The count drops to 1: only the scene before the lost tag is taken back.
            Assert.Contains("Imported content for 1 scene(s)", Program.Messages.Last)
        End Using
    End Sub

    ' Records exported from one project are added to another.
    <Fact>
    Public Sub RecordsFromXml()
        ' Declared outside both Using blocks, so the export folder's path outlives the source
        ' window.
        Dim Folder As String
        Using Source As New ProgramWindow(MakeNovel())
            ' With no file dialog answered, each export writes to the project's export folder
            ' under a fixed name, which the import below then reads.
            Source.Main.tsmExportChar.PerformClick()
            Source.Main.tsmExportLocations.PerformClick()
            Source.Main.tsmExportItems.PerformClick()
            Folder = Source.Project.ExportFolder
        End Using
        Using Program As New ProgramWindow(MakeNovel())
            Program.AnswerFile(Path.Combine(Folder, "ExportedCharacters.xml"))
            Program.Main.ImportCharactersToolStripMenuItem.PerformClick()
            Program.AnswerFile(Path.Combine(Folder, "ExportedLocations.xml"))
            Program.Main.ImportLocationsToolStripMenuItem.PerformClick()
            Program.AnswerFile(Path.Combine(Folder, "ExportedItems.xml"))
            Program.Main.ImportItemsToolStripMenuItem.PerformClick()
            Dim cProject As clsProject = Program.Project
            ' Imported records are added after the existing ones, and a record with the same title
            ' is not merged into the existing one, so each name appears twice.
            Assert.Equal({"Tom", "Ann", "Tom", "Ann"}, cProject.Chars.Cast(Of clsCharacter).Select(Function(c) c.Title))
            Assert.Equal(4, Program.Main.ListCharAll.Items.Count)
            Assert.Equal({"Harbour", "Harbour"}, cProject.Locations.Cast(Of clsLocation).Select(Function(c) c.Title))
            Assert.Equal({"Lantern", "Lantern"}, cProject.Items.Cast(Of clsItem).Select(Function(c) c.Title))
        End Using
    End Sub

    ' A manuscript with no chapter heading is refused once the new empty project is made, and
    ' that project is closed again.
    <Fact>
    Public Sub WorkWithoutChapterHeadingsIsRefused()
        Using Program As New ProgramWindow(MakeNovel())
            ' Neither line is a chapter heading.
            Dim Source As String = WriteWork("Just some text.|More text.")
            Program.AnswerMessage("Importing a work in progress", "OK")
            Program.Answer(Of yWriter6.frmImportWIP)(Sub(f)
                                                         f.txtWipFile.Text = Source
                                                         ProgramWindow.Press(f, "OK")
                                                     End Sub)
            Program.AnswerFile(Path.Combine(NewFolder(), "Work.yw5"))
            Program.Main.mnuImportProject.PerformClick()
            Assert.Contains(Program.Messages, Function(m) m.Contains("I can't see any chapter headings"))
            ' The empty project made for the import is closed again, so the program holds an empty
            ' project and lists no chapters.
            Assert.True(Program.Project.IsEmpty)
            Assert.Equal(0, Program.Main.ListChapters.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ImportsOfTheWrongFileAreRefused()
        Using Program As New ProgramWindow(MakeNovel())
            ' An outline with a scene before any chapter is not applied.
            Program.Answer(Of yWriter6.frmImportOutline)(Sub(f) f.BeginInvoke(Sub()
                                                                                  f.txtMain.Text = "[scene] Early"
                                                                                  ProgramWindow.Press(f, "Preview")
                                                                                  Assert.False(f.cmdOkay.Enabled)
                                                                                  ProgramWindow.Press(f, "Cancel")
                                                                              End Sub))
            Program.Main.ApplyOutlineToolStripMenuItem.PerformClick()
            ' A project cannot be appended to itself.
            Program.AnswerFile(Program.Project.FileWithPath)
            Program.Main.AppendYWriter5ProjectToolStripMenuItem.PerformClick()
            ' A file that holds no scene IDs is not a proofed chapter.
            Dim Plain As String = Path.Combine(NewFolder(), "Plain.rtf")
            ' The RTF holds ordinary scene text but no scene-ID tags.
            File.WriteAllText(Plain, SceneRTF("Some other text."))
            Program.AnswerMessage("exported from the same project", "Yes")
            Program.AnswerFile(Plain)
            Program.Main.ImportChapterToolStripMenuItem.PerformClick()
            ' None of the three refused jobs changed the project: the same two chapters, three
            ' scenes and scene 1's original text.
            Assert.Equal({"Chapter 1", "Chapter 2"}, Titles(Program.Project))
            Assert.Equal(3, Program.Project.SceneCount)
            Assert.Equal("Tom came to the harbour at dusk.", Program.Project.SceneByID(1).ConvertedToPlainText.Trim)
            ' Each refusal must leave its own message, wherever it falls among the messages shown.
            For Each Message As String In {"1 error(s) in your outline", "You can't add a project to itself!", "no scene ids present"}
                Assert.Contains(Program.Messages, Function(m) m.Contains(Message))
            Next
        End Using
    End Sub
End Class
