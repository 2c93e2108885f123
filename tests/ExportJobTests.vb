Imports System.Drawing
Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms
Imports Xunit
Imports yW5Lib

' The export jobs from the running program: each file is read back and checked against the
' project it came from (TestProjects.MakeNovel).
Public Class ExportJobTests

    Private Const Arrival As String = "Tom came to the harbour at dusk."
    Private Const Storm As String = "The storm broke over the town."
    Private Const Escape As String = "Ann ran down the quay with the lantern."

    ''' <summary>
    ''' Reads an exported RTF file and turns it into plain text with the program's own RTF
    ''' converter, built on the shared log and settings, so the checks can match sentences without
    ''' RTF control words between them.
    ''' </summary>
    Private Shared Function PlainText(ByVal RtfFile As String) As String
        Return New Lorbeto.clsRTF(SJVars.clsShared.cLog, SJVars.clsShared.cSettings).RtfToTxt(File.ReadAllText(RtfFile))
    End Function

    ' Runs the job and reads back the file it writes.
    Private Shared Function Exported(ByVal Item As ToolStripItem, ByVal Folder As String, ByVal Name As String) As String
        ' The file is read only after PerformClick returns, so the job must have finished writing
        ' by then; File.ReadAllText throws if nothing was written under that name, which fails the
        ' test.
        Item.PerformClick()
        Return File.ReadAllText(Path.Combine(Folder, Name))
    End Function

    Private Shared Sub PickAll(ByVal Program As ProgramWindow)
        ' Registers an answer for the chapter picker that presses its All button; it has to be set
        ' before the menu click that opens the picker, as every caller here does.
        Program.Answer(Of yWriter6.frmPickChapters)(Sub(f) ProgramWindow.Press(f, "All"))
    End Sub

    <Fact>
    Public Sub ProjectToRtfWithSummaries()
        Using Program As New ProgramWindow(MakeNovel())
            ' Gives scene 1 a description, so that answering Yes to the summaries question puts
            ' "Desc: Tom arrives." ahead of its text.
            Program.Project.SceneByID(1).DescText = "Tom arrives."
            ' A chapter title that starts with "@" is not written.
            Program.Project.Chapters.ChapterByIndex(2).Title = "@Interlude"
            Dim Target As String = Path.Combine(NewFolder(), "Out.rtf")
            ' The result is thrown away here, so the check at the end sees only what this export
            ' opens.
            ProgramWindow.ShellOpened()
            Program.AnswerMessage("summaries", "Yes")
            PickAll(Program)
            Program.AnswerFile(Target)
            Program.Main.mnuExportToRTF.PerformClick()
            Dim Text As String = PlainText(Target)
            ' Expected sequence: chapter heading, scene title, description, text, then "***" as
            ' the divider between Arrival and Storm; Escape follows Storm with no "Chapter 2"
            ' heading required, since that chapter's title now starts with "@".
            InOrder(Text, "Chapter 1", "Arrival", "Desc: Tom arrives.", Arrival, "***", "Storm", Storm, "Escape", Escape)
            Assert.DoesNotContain("Interlude", Text)
            ' After writing, the job opens the folder that holds the file, not the file itself.
            Assert.Equal({Path.GetDirectoryName(Target)}, ProgramWindow.ShellOpened())
        End Using
    End Sub

    <Fact>
    Public Sub RtfPerChapter()
        Using Program As New ProgramWindow(MakeNovel())
            ProgramWindow.ShellOpened()
            PickAll(Program)
            ' No file dialog is answered: each chapter goes to its own file in the project's
            ' export folder, named from the chapter title.
            Program.Main.tsmExportRTFChapters.PerformClick()
            Dim Folder As String = Program.Project.ExportFolder
            InOrder(PlainText(Path.Combine(Folder, "Chapter 1.rtf")), "Chapter 1", Arrival, Storm)
            Dim Second As String = PlainText(Path.Combine(Folder, "Chapter 2.rtf"))
            InOrder(Second, "Chapter 2", Escape)
            ' Each file holds only its own chapter, so chapter 1's text must not appear in the
            ' second file.
            Assert.DoesNotContain(Arrival, Second)
            Assert.Equal({Folder}, ProgramWindow.ShellOpened())
        End Using
    End Sub

    <Fact>
    Public Sub SelectedChaptersWithVariablesFilled()
        Using Program As New ProgramWindow(MakeNovel())
            ' A value that holds its own placeholder is put in once.
            Program.Project.cVars.Added(New clsVar With {.Title = "Hero", .DescText = "Captain [hero]"})
            ' Scene 3 is the Escape scene; its text is replaced with one that uses the variable.
            Program.Project.SceneByID(3).TextRTF = SceneRTF("[Hero] ran down the quay.")
            ' List position 1 is the second chapter, so only Chapter 2 is exported.
            SelectChapters(Program, 1)
            Dim Target As String = Path.Combine(NewFolder(), "Chosen.rtf")
            Program.AnswerFile(Target)
            Program.Main.ToRTFToolStripMenuItem.PerformClick()
            Dim Text As String = PlainText(Target)
            ' Worked through: "[Hero]" becomes "Captain [hero]", and the "[hero]" that came in
            ' with the value stays as it is rather than being filled again.
            InOrder(Text, "Chapter 2", "Captain [hero] ran down the quay.")
            Assert.DoesNotContain(Arrival, Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChaptersForProofing()
        Using Program As New ProgramWindow(MakeNovel())
            SelectChapters(Program, 0, 1)
            Program.AnswerMessage("unused", "No")
            Dim Target As String = Path.Combine(NewFolder(), "Proof.rtf")
            Program.AnswerFile(Target)
            Program.Main.ExportChapterToolStripMenuItem.PerformClick()
            ' Proofing output wraps each chapter and each scene in ID tags, [ChID:n]…[/ChID] and
            ' [ScID:n]…[/ScID], with scenes 1 and 2 nested in chapter 1 and scene 3 in chapter 2.
            InOrder(PlainText(Target), "[ChID:1]", "[ScID:1]", Arrival, "[/ScID]", "[ScID:2]", Storm, "[/ScID]", "[/ChID]",
                    "[ChID:2]", "[ScID:3]", Escape, "[/ScID]", "[/ChID]")
            ' The last message is the job's summary, counting the two chosen chapters and the
            ' three scenes inside them.
            Assert.Contains("2 selected chapter(s) containing 3 scene(s)", Program.Messages.Last)
        End Using
    End Sub

    <Fact>
    Public Sub HtmlOfTheProject()
        Using Program As New ProgramWindow(MakeNovel())
            PickAll(Program)
            Dim Target As String = Path.Combine(NewFolder(), "Book.html")
            Program.AnswerFile(Target)
            Program.Main.mnuExportHTML.PerformClick()
            ' The project's HtmlSceneDivider stands between Arrival and Storm, and chapter
            ' headings are written in bold.
            InOrder(File.ReadAllText(Target), "<html>", "<b>Chapter 1</b>", Arrival, Program.Project.HtmlSceneDivider, Storm,
                    "<b>Chapter 2</b>", Escape, "</html>")
        End Using
    End Sub

    <Fact>
    Public Sub PlainTextOfTheProject()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Target As String = Path.Combine(NewFolder(), "Book.txt")
            Program.AnswerFile(Target)
            Program.AnswerMessage("summaries", "No")
            Program.AnswerMessage("unused", "No")
            ' No picker is answered: the file name and both questions are answered in advance, and
            ' the job writes both chapters.
            Program.Main.mnuCombineFiles.PerformClick()
            InOrder(File.ReadAllText(Target), "Chapter 1", Arrival, Storm, "Chapter 2", Escape)
        End Using
    End Sub

    ' The .tex file is compiled with latexmk (texlive-latex-base), as the user's TeX tools would.
    <Fact>
    Public Sub LaTeXThatCompiles()
        Using Program As New ProgramWindow(MakeNovel())
            ' A scene appended to Storm, with an ellipsis before a word, and one of raw LaTeX.
            Dim Calm As clsScene = Program.Project.SceneByID(Program.Project.AddNewScene(Program.Project.Chapters.ChapterByIndex(1).ID))
            Calm.TextRTF = SceneRTF("Wait...then calm.")
            ' Appended to the previous scene, so it is written straight after Storm with no
            ' \subsection* divider of its own.
            Calm.AppendToPrevious = True
            ' The RTF escapes \\, \{ and \} stand for a backslash and braces, so the scene's plain
            ' text is <TEX>\textit{Raw}</TEX>, which must reach the .tex file as \textit{Raw} with
            ' the tags removed.
            Program.Project.SceneByID(Program.Project.AddNewScene(Program.Project.Chapters.ChapterByIndex(2).ID)).TextRTF = SceneRTF("<TEX>\\textit\{Raw\}</TEX>")
            PickAll(Program)
            ' Without a file dialog, the LaTeX job writes Novel.tex into the project folder rather
            ' than the export folder.
            Program.Main.tsbExportToLaTeX.PerformClick()
            Dim TexFile As String = Path.Combine(Program.Project.ProjectPath, "Novel.tex")
            Dim Tex As String = File.ReadAllText(TexFile)
            ' Each scene's text ends with \par, the three dots become \ldots{}, and \subsection*
            ' marks the dividers before Storm and before the raw scene.
            InOrder(Tex, "\documentclass", "\author{A. Writer}", "\title{Novel}", "\begin{document}", "\mainmatter", "\chapter{Chapter 1}",
                    Arrival & "\par", "\subsection*", Storm & "\par", "Wait\ldots{}then calm.", "\chapter{Chapter 2}", Escape & "\par",
                    "\subsection*", "\textit{Raw}", "\end{document}")
            ' Main matter starts once, so page numbers do not restart at each chapter; the appended
            ' scene gets no divider of its own, and the raw scene's tags are gone.
            Assert.Single(Tex.Split(CChar(vbLf)), Function(l) l.Trim = "\mainmatter")
            ' Two dividers in all: the first scene of each chapter gets none and the appended
            ' scene gets none, leaving only those before Storm and before the raw scene.
            Assert.Equal(2, Tex.Split(CChar(vbLf)).Count(Function(l) l.StartsWith("\subsection*")))
            Assert.DoesNotContain("TEX>", Tex)
            ' nonstopmode keeps latexmk from stopping to wait for input, and -halt-on-error makes
            ' the first LaTeX error end the run with a non-zero exit code.
            Dim Latex As New ProcessStartInfo("latexmk", "-pdf -interaction=nonstopmode -halt-on-error Novel.tex") With {
                .WorkingDirectory = Program.Project.ProjectPath, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using Run As Process = Process.Start(Latex)
                ' Both streams go into the failure message, so a failed compile shows the LaTeX
                ' log in the test result.
                Dim Output As String = Run.StandardOutput.ReadToEnd & Run.StandardError.ReadToEnd
                Run.WaitForExit()
                Assert.True(Run.ExitCode = 0, Output)
            End Using
            ' latexmk -pdf writes Novel.pdf next to Novel.tex in the working directory.
            Assert.True(File.Exists(Path.ChangeExtension(TexFile, ".pdf")))
        End Using
    End Sub

    ' The MOBI and EPUB books are made by Calibre's ebook-convert (Debian's calibre) from the HTML.
    <Fact>
    Public Sub EbookHtmlToMobiAndEpub()
        ' The extra setting points the program at /usr/bin, the folder given for Calibre.
        Using Program As New ProgramWindow(MakeNovel(), "CalibrePath=/usr/bin")
            Dim Cover As String = Path.Combine(NewFolder(), "Cover.png")
            ' A blank 60 by 80 image is enough to serve as the profile's cover file.
            Using Art As New Bitmap(60, 80)
                Art.Save(Cover, Imaging.ImageFormat.Png)
            End Using
            ' Writes an ebook profile as key=value lines straight into the program's data folder,
            ' named Kindle so the picker can offer it; its cover is the image just saved.
            File.WriteAllText(Path.Combine(Program.DataPath, "Kindle.ybebk"), "ExportName=Kindle" & vbLf & "Title=Novel" & vbLf & "Author=A. Writer" & vbLf & "CoverFile=" & Cover & vbLf)
            ProgramWindow.ShellOpened()
            ' The picker is told to show the MOBI/EPUB profile choice, Kindle is chosen by its
            ' exact name, and OK starts the export.
            Program.Answer(Of yWriter6.frmPickChapters)(Sub(f)
                                                            f.chkShowMobiEpubSelect.Checked = True
                                                            f.cmbExporters.SelectedIndex = f.cmbExporters.FindStringExact("Kindle")
                                                            ProgramWindow.Press(f, "OK")
                                                        End Sub)
            Program.Main.ToEbookToolStripMenuItem.PerformClick()
            Dim Book As String = Path.Combine(Program.Project.ExportFolder, "Novel")
            ' The HTML made for conversion carries the profile's title and author in its TITLE
            ' tag.
            InOrder(File.ReadAllText(Book & ".html"), "<TITLE>Novel by A. Writer</TITLE>", "Chapter 1", Arrival, Storm, "Chapter 2", Escape, "</HTML>")
            Using Epub As ZipArchive = ZipFile.OpenRead(Book & ".epub")
                ' An EPUB is a zip archive; its page entries end in html, so .html and .xhtml both
                ' match, and sorting by FullName before joining them lets InOrder check the scene
                ' order across pages.
                Dim Pages As String = String.Concat(Epub.Entries.Where(Function(e) e.Name.EndsWith("html")).OrderBy(Function(e) e.FullName).Select(Function(e) New StreamReader(e.Open).ReadToEnd))
                InOrder(Pages, Arrival, Storm, Escape)
            End Using
            ' A MOBI file begins with a Palm database header whose type and creator fields at byte
            ' 60 read BOOK and MOBI, so these eight bytes show that a MOBI book was written.
            Assert.Equal("BOOKMOBI", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Book & ".mobi"), 60, 8))
            Assert.Equal({Program.Project.ExportFolder}, ProgramWindow.ShellOpened())
        End Using
    End Sub

    <Fact>
    Public Sub EbookHtmlPerChapter()
        Using Program As New ProgramWindow(MakeNovel())
            PickAll(Program)
            ' The per-chapter job names each file "Chapter" plus the chapter number, with no
            ' space, in the export folder.
            Program.Main.ToEbooktoChaptersToolStripMenuItem.PerformClick()
            Dim First As String = File.ReadAllText(Path.Combine(Program.Project.ExportFolder, "Chapter1.html"))
            ' The title line uses the chapter title and the author instead of the book title.
            InOrder(First, "<TITLE>Chapter 1 by A. Writer</TITLE>", Arrival, Storm)
            Assert.DoesNotContain(Escape, First)
            Assert.Contains(Escape, File.ReadAllText(Path.Combine(Program.Project.ExportFolder, "Chapter2.html")))
        End Using
    End Sub

    <Fact>
    Public Sub NanoText()
        Using Program As New ProgramWindow(MakeNovel())
            Program.AnswerMessage("unused", "No")
            ' Each sentence comes back with every letter turned into n, capitals into N, while
            ' spaces and full stops stay; so "Tom came to the harbour at dusk." becomes "Nnn nnnn
            ' nn nnn nnnnnnn nn nnnn.", keeping every word's length.
            InOrder(Exported(Program.Main.mnuExportNano, Program.Project.ProjectPath, "Exported Nano Text.txt"),
                    "Nnn nnnn nn nnn nnnnnnn nn nnnn.", "Nnn nnnnn nnnnn nnnn nnn nnnn.", "Nnn nnn nnnn nnn nnnn nnnn nnn nnnnnnn.")
        End Using
    End Sub

    <Fact>
    Public Sub OutlineOfTheScenes()
        Using Program As New ProgramWindow(MakeNovel())
            ' The outline lists chapter and scene titles in story order, each tagged [chapter] or
            ' [scene] and ending with a full stop.
            InOrder(Exported(Program.Main.mnuExportOutline, Program.Project.ProjectPath, "auto_outline.txt"),
                    "[chapter] Chapter 1.", "[scene] Arrival.", "[scene] Storm.", "[chapter] Chapter 2.", "[scene] Escape.")
        End Using
    End Sub

    <Fact>
    Public Sub SynopsisOfThePickedChapters()
        Using Program As New ProgramWindow(MakeNovel())
            ' Both scenes get descriptions, and the synopsis is built from these rather than from
            ' the scene text.
            Program.Project.SceneByID(1).DescText = "Tom arrives."
            Program.Project.SceneByID(3).DescText = "Ann flees."
            PickAll(Program)
            ' The synopsis opens with the project title followed by "synopsis", and "* * *" stands
            ' after chapter 1's description.
            InOrder(Exported(Program.Main.mnuSaveSynopsis, Program.Project.ProjectPath, "Auto_Synopsis.txt"),
                    "Novel synopsis", "Chapter 1", "Tom arrives.", "* * *", "Chapter 2", "Ann flees.")
        End Using
    End Sub

    <Fact>
    Public Sub ChapterDescriptions()
        Using Program As New ProgramWindow(MakeNovel())
            PickAll(Program)
            ' Scenes are numbered chapter.scene after a leading space, as in 1.2 for the second
            ' scene of chapter 1.
            InOrder(Exported(Program.Main.mnuExportDesc, Program.Project.ProjectPath, "Auto_Descriptions.txt"),
                    "Novel", "Chapter 1", " 1.1 Arrival", " 1.2 Storm", "Chapter 2", " 2.1 Escape")
        End Using
    End Sub

    <Fact>
    Public Sub TimelineOfTheChosenCharacters()
        Using Program As New ProgramWindow(MakeNovel())
            ProgramWindow.ShellOpened()
            ' Answers the prompt that tells the user to pick characters; the list form then
            ' selects every character row before pressing OK.
            Program.AnswerMessage("Select the character", "OK")
            Program.Answer(Of yWriter6.frmList)(Sub(f)
                                                    For Each Row As ListViewItem In f.ListItems.Items
                                                        Row.Selected = True
                                                    Next
                                                    ProgramWindow.Press(f, "OK")
                                                End Sub)
            Program.Main.mnuExportTimeline.PerformClick()
            Dim Timeline As String = Path.Combine(Program.Project.ProjectPath, "Timeline.html")
            ' The timeline is an HTML table with a bold heading for each chosen character and one
            ' cell per character on each scene's row, so Arrival sits under Tom with an empty cell
            ' for Ann, and Escape sits under Ann.
            InOrder(File.ReadAllText(Timeline), "<B>Tom</b>", "<B>Ann</b>", "Chapter 1", "<td>Arrival</td><td>&nbsp;</td>", "Chapter 2", "<td>&nbsp;</td><td>Escape</td>")
            ' Unlike the other jobs, this one opens the HTML file itself rather than its folder.
            Assert.Equal({Timeline}, ProgramWindow.ShellOpened())
        End Using
    End Sub

    <Fact>
    Public Sub ProjectNotes()
        Using Program As New ProgramWindow(MakeNovel())
            ' Project notes go to the export folder, with the note's title before its text.
            InOrder(Exported(Program.Main.ProjectNotesToolStripMenuItem, Program.Project.ExportFolder, "auto_project_notes.txt"), "Idea", "A twist at the end.")
        End Using
    End Sub

    <Fact>
    Public Sub RecordsToXml()
        Using Program As New ProgramWindow(MakeNovel())
            ' The three record exports need no dialog; each writes its own XML file to the export
            ' folder, with titles in CDATA sections.
            Program.Main.tsmExportChar.PerformClick()
            Program.Main.tsmExportLocations.PerformClick()
            Program.Main.tsmExportItems.PerformClick()
            Dim Folder As String = Program.Project.ExportFolder
            InOrder(File.ReadAllText(Path.Combine(Folder, "ExportedCharacters.xml")), "<Title><![CDATA[Tom]]></Title>", "<Title><![CDATA[Ann]]></Title>")
            Assert.Contains("<Title><![CDATA[Harbour]]></Title>", File.ReadAllText(Path.Combine(Folder, "ExportedLocations.xml")))
            Assert.Contains("<Title><![CDATA[Lantern]]></Title>", File.ReadAllText(Path.Combine(Folder, "ExportedItems.xml")))
        End Using
    End Sub

    Private Shared Function LoadMiniProject(ByVal Folder As String, ByVal Pattern As String) As clsProject
        ' Single fails the test unless exactly one file matches the pattern, so each job must
        ' write exactly one mini project.
        Dim Made As String = Directory.GetFiles(Folder, Pattern).Single
        Dim Mini As New clsProject
        ' Load returns False on failure, which fails the test here instead of later, on an empty
        ' project.
        Assert.True(Mini.Load(Made, False))
        Mini.UnlockProject(Made)
        Return Mini
    End Function

    <Fact>
    Public Sub SelectedScenesAsMiniProject()
        Using Program As New ProgramWindow(MakeNovel())
            ' Selecting the first chapter fills the scene list with its scenes, and position 1 in
            ' that list is Storm.
            SelectChapters(Program, 0)
            Program.Main.ListScenes.SelectedItems.Clear()
            Program.Main.ListScenes.Items(1).Selected = True
            Program.Main.ExportSelectedScenesToolStripMenuItem.PerformClick()
            ' The one-file project is saved without scene files, so the only message is the result.
            Assert.Single(Program.Messages)
            Dim Mini As clsProject = LoadMiniProject(Program.Project.ExportFolder, "ExportedScenes_*.ywc5")
            Assert.Equal(1, Mini.SceneCount)
            ' With a single scene, index 1 is that scene; ConvertedToPlainText strips the RTF
            ' before the search.
            Assert.Contains(Storm, Mini.Scenes.SceneByIndex(1).ConvertedToPlainText)
            ' The test expects no characters to come along with the Storm scene.
            Assert.Equal(0, Mini.CharCount)
        End Using
    End Sub

    <Fact>
    Public Sub SelectedChaptersAsMiniProject()
        Using Program As New ProgramWindow(MakeNovel())
            ' Position 1 is Chapter 2, whose only scene is Escape.
            SelectChapters(Program, 1)
            Program.Main.ToYWriter5FormatToolStripMenuItem.PerformClick()
            Dim Mini As clsProject = LoadMiniProject(Program.Project.ExportFolder, "ExportedChapters_*.ywc5")
            Assert.Equal({"Chapter 2"}, Mini.Chapters.Cast(Of clsChapter).Select(Function(c) c.Title))
            Assert.Contains(Escape, Mini.SceneByID(Mini.Chapters.ChapterByIndex(1).SceneIDByIndex(1)).ConvertedToPlainText)
            ' Only Ann, the character in Escape (as the timeline test also shows), comes across;
            ' Tom is left out.
            Assert.Equal({"Ann"}, Mini.Chars.Cast(Of clsCharacter).Select(Function(c) c.Title))
        End Using
    End Sub

    ' A preset saved in the presets window names the file that an export of all presets writes.
    <Fact>
    Public Sub ExportPresetUsedByTheRtfExport()
        Using Program As New ProgramWindow(MakeNovel())
            Program.Answer(Of yWriter6.frmPresets)(Sub(f)
                                                       ' The preset's name and file name are typed, saved
                                                       ' and the window closed, all within one answer.
                                                       f.txtExportName.Text = "Whole book"
                                                       f.txtExportFilename.Text = "Book"
                                                       ProgramWindow.Press(f, "Save")
                                                       ProgramWindow.Press(f, "Close")
                                                   End Sub)
            Program.Main.EditCustomExportersToolStripMenuItem.PerformClick()
            ' IDByTitle finds the saved preset's ID and ByID the preset itself, whose Filename
            ' must be the typed value.
            Assert.Equal("Book", Program.Project.cExports.ByID(Program.Project.cExports.IDByTitle("Whole book")).Filename)
            Program.AnswerMessage("summaries", "No")
            Program.Answer(Of yWriter6.frmPickChapters)(Sub(f)
                                                            ' No file dialog is answered: the output goes to the
                                                            ' export folder under the preset's file name,
                                                            ' Book.rtf.
                                                            f.optAllPresets.Checked = True
                                                            ProgramWindow.Press(f, "OK")
                                                        End Sub)
            Program.Main.mnuExportToRTF.PerformClick()
            InOrder(PlainText(Path.Combine(Program.Project.ExportFolder, "Book.rtf")), Arrival, Storm, Escape)
        End Using
    End Sub

    <Fact>
    Public Sub EbookProfile()
        Using Program As New ProgramWindow(MakeNovel())
            ' The profile window opens over the chapter picker, which is cancelled once it closes.
            Program.Answer(Of yWriter6.frmPickChapters)(Sub(f)
                                                            f.chkShowMobiEpubSelect.Checked = True
                                                            ' BeginInvoke queues the two steps to run after this
                                                            ' answer returns, with the picker on screen; the
                                                            ' edit click then waits for the profile window, so
                                                            ' Cancel is pressed only after the profile is saved.
                                                            f.BeginInvoke(Sub()
                                                                              f.cmdEditMobiEpub.PerformClick()
                                                                              ProgramWindow.Press(f, "Cancel")
                                                                          End Sub)
                                                        End Sub)
            Program.Answer(Of yWriter6.frmMobiEpub)(Sub(f)
                                                        ' Only the name is typed; the title and author
                                                        ' checked in the saved profile come from the
                                                        ' project.
                                                        f.txtExportName.Text = "Kindle"
                                                        ProgramWindow.Press(f, "Save")
                                                        f.Close()
                                                    End Sub)
            Program.Main.ToEbookToolStripMenuItem.PerformClick()
            Dim Profile As String = File.ReadAllText(Path.Combine(Program.DataPath, "Kindle.ybebk"))
            Assert.Contains("ExportName=Kindle", Profile)
            Assert.Contains("Title=Novel", Profile)
            Assert.Contains("Author=A. Writer", Profile)
            ' Since the picker was cancelled, no ebook HTML is written.
            Assert.False(File.Exists(Path.Combine(Program.Project.ExportFolder, "Novel.html")))
        End Using
    End Sub

    <Fact>
    Public Sub CancelledExportsWriteNothing()
        Using Program As New ProgramWindow(MakeNovel())
            ' Four jobs are stopped at their first question: HTML at the picker, RTF and plain
            ' text at a file dialog answered with Nothing, and the synopsis at the picker.
            Program.Answer(Of yWriter6.frmPickChapters)(Sub(f) ProgramWindow.Press(f, "Cancel"))
            Program.Main.mnuExportHTML.PerformClick()
            Program.AnswerMessage("summaries", "No")
            PickAll(Program)
            Program.AnswerFile(Nothing)
            Program.Main.mnuExportToRTF.PerformClick()
            Program.AnswerFile(Nothing)
            Program.Main.mnuCombineFiles.PerformClick()
            Program.Answer(Of yWriter6.frmPickChapters)(Sub(f) ProgramWindow.Press(f, "Cancel"))
            Program.Main.mnuSaveSynopsis.PerformClick()
            ' Nothing may reach the export folder, nor any text file the project folder, where the
            ' synopsis would go.
            Assert.Empty(Directory.GetFiles(Program.Project.ExportFolder))
            Assert.Empty(Directory.GetFiles(Program.Project.ProjectPath, "*.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub ChapterExportsNeedAChosenChapter()
        Using Program As New ProgramWindow(MakeNovel())
            ' With no chapter chosen, both chapter jobs stop with a message before any dialog.
            Program.Main.ListChapters.SelectedItems.Clear()
            Program.Main.ToRTFToolStripMenuItem.PerformClick()
            Program.Main.ExportChapterToolStripMenuItem.PerformClick()
            ' Each message has a prefix up to ": " that is cut off before comparing; the two jobs
            ' word their refusals differently.
            Assert.Equal({"Please select one or more chapters first", "Select one or more chapters first"}, Program.Messages.Select(Function(m) m.Substring(m.IndexOf(": ") + 2)))
        End Using
    End Sub

    ' Unused scenes, and scenes whose export conditions leave out a format, are not written, and
    ' no scene divider is written before them.
    <Fact>
    Public Sub LeftOutScenesTakeNoDivider()
        Using Program As New ProgramWindow(MakeNovel())
            ' First pass: Storm is marked unused, and the HTML export leaves it out.
            Program.Project.SceneByID(2).Unused = True
            PickAll(Program)
            Dim Html As String = Path.Combine(NewFolder(), "Book.html")
            Program.AnswerFile(Html)
            Program.Main.mnuExportHTML.PerformClick()
            Dim Text As String = File.ReadAllText(Html)
            Assert.DoesNotContain(Storm, Text)
            ' Searching only from Arrival onward, no centred divider may follow, since Storm was
            ' the next scene in chapter 1.
            Assert.DoesNotContain("<center>" & Program.Project.HtmlSceneDivider & "</center>", Text.Substring(Text.IndexOf(Arrival)))

            ' Second pass: Storm is used again, but its specific export conditions allow only
            ' HTML, so the RTF job must drop it along with the "***" before it.
            Program.Project.SceneByID(2).Unused = False
            Program.Project.SceneByID(2).ExportCondSpecific = True
            Program.Project.SceneByID(2).ExportWhenHTML = True
            Dim Rtf As String = Path.Combine(NewFolder(), "Book.rtf")
            Program.AnswerMessage("summaries", "No")
            PickAll(Program)
            Program.AnswerFile(Rtf)
            Program.Main.mnuExportToRTF.PerformClick()
            Text = PlainText(Rtf)
            InOrder(Text, Arrival, "Chapter 2", Escape)
            Assert.DoesNotContain(Storm, Text)
            Assert.DoesNotContain("***", Text)
        End Using
    End Sub

    ' Saving with no name, and a timeline with no character, only tell the user.
    <Fact>
    Public Sub PresetsProfilesAndTimelinesNeedAName()
        Using Program As New ProgramWindow(MakeNovel())
            ' Save is pressed with no export name, then the ebook profile editor is opened from
            ' this window, and Close is pressed once the editor returns.
            Program.Answer(Of yWriter6.frmPresets)(Sub(f) f.BeginInvoke(Sub()
                                                                            ProgramWindow.Press(f, "Save")
                                                                            f.chkShowMobiEpubSelect.Checked = True
                                                                            f.cmdEditMobiEpub.PerformClick()
                                                                            ProgramWindow.Press(f, "Close")
                                                                        End Sub))
            Program.Answer(Of yWriter6.frmMobiEpub)(Sub(f) f.BeginInvoke(Sub()
                                                                             ' A name of spaces only counts as no name.
                                                                             f.txtExportName.Text = "  "
                                                                             ProgramWindow.Press(f, "Save")
                                                                             f.Close()
                                                                         End Sub))
            Program.Main.EditCustomExportersToolStripMenuItem.PerformClick()
            ' Neither save took effect: there is no preset and no profile file.
            Assert.Equal(0, Program.Project.cExports.Count)
            Assert.Empty(Directory.GetFiles(Program.DataPath, "*.ybebk"))
            Program.AnswerMessage("Select the character", "OK")
            ' OK is pressed with no row selected.
            Program.Answer(Of yWriter6.frmList)(Sub(f) ProgramWindow.Press(f, "OK"))
            Program.Main.mnuExportTimeline.PerformClick()
            Assert.False(File.Exists(Path.Combine(Program.Project.ProjectPath, "Timeline.html")))
            ' The three refusals, each matched on the end of the message, past any prefix.
            For Each Message As String In {"Please set the export name first", "Please specify a name for this exporter", "No characters selected."}
                Assert.Contains(Program.Messages, Function(m) m.EndsWith(Message))
            Next
        End Using
    End Sub
End Class

' Steps that the export and import job tests share.
Friend Module JobSteps
    ' Selects the chapters at these list positions as clicks do; the scene list shows the first.
    Public Sub SelectChapters(ByVal Program As ProgramWindow, ByVal ParamArray Index() As Integer)
        Program.Main.ListChapters.SelectedItems.Clear()
        ' Reversed so the first index given is the last focused and selected, which makes it the
        ' chapter the scene list shows; for (0, 1), position 1 is selected first, then 0.
        For Each i As Integer In Index.Reverse
            Program.Main.ListChapters.Items(i).Focused = True
            Program.Main.ListChapters.Items(i).Selected = True
        Next
        ' A pause of 200 lets the window handle the selection changes before the caller goes on.
        ProgramWindow.Wait(200)
    End Sub

    ' Asserts that the parts stand in Text in this order.
    Public Sub InOrder(ByVal Text As String, ByVal ParamArray Parts() As String)
        Dim Pos As Integer = 0
        For Each Part As String In Parts
            ' Each search starts where the last match ended, so parts must appear in the given
            ' order and cannot overlap; with Text "ab ab" and parts "ab", "ab", the first is found
            ' at 0, Pos becomes 2, and the second is found at 3.
            Dim Found As Integer = Text.IndexOf(Part, Pos)
            ' The failure message quotes the missing part and the whole text, so the output shows
            ' what was actually written.
            Assert.True(Found >= 0, "'" & Part & "' missing or out of order in:" & vbLf & Text)
            Pos = Found + Part.Length
        Next
    End Sub
End Module
