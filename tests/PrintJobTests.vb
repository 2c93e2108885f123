Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Xunit
Imports yW5Lib

' The print jobs: the reports that the main window, the scene-list window and the editor show in
' the report window, and the index cards and storyboard that go to the printer (CUPS with its PDF
' printer as the default; .ci/run sets it up).
Public Class PrintJobTests

    ''' <summary>
    ''' The text of the report window titled Title that the job opened, one row or paragraph a line
    ''' with its runs of blanks made single; the window is closed.
    ''' </summary>
    Private Shared Function Report(ByVal Title As String) As String()
        ' Waits 200 ms first so the report window opened by the preceding click is open before the
        ' search runs.
        ProgramWindow.Wait(200)
        ' The window is matched by its type name as a string and by its exact title; LastOrDefault
        ' takes the most recently opened match when several report windows share a title.
        Dim Shown As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.GetType.Name = "frmReport" AndAlso f.Text = Title)
        Assert.True(Shown IsNot Nothing, "No report window titled " & Title)
        ' Single requires the report window to hold exactly one TextBox anywhere in its control
        ' tree, and throws otherwise, failing the test.
        Dim Text As String = ProgramWindow.AllControls(Shown).OfType(Of TextBox).Single.Text
        ' Closing the window here keeps a later Report or NoReport from finding it again, so each
        ' call sees only the window its own job opened.
        Shown.Close()
        ' Splits only on CRLF, collapses every run of whitespace to one space, trims, and drops
        ' empty lines, so the indexes used with Skip and Take count non-blank lines only; for
        ' example a line reading "  Title:<tab>Storm  " becomes "Title: Storm".
        Return Text.Split({vbCrLf}, StringSplitOptions.None).Select(Function(l) Regex.Replace(l, "\s+", " ").Trim).Where(Function(l) l <> "").ToArray
    End Function

    ''' <summary>
    ''' Checks that no report window of any title is open, which holds only because Report closes
    ''' every window it reads.
    ''' </summary>
    Private Shared Sub NoReport()
        ProgramWindow.Wait(200)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) f.GetType.Name = "frmReport")
    End Sub

    ''' <summary>
    ''' Casts every record to T and returns the first one whose Title matches; Cast throws if a
    ''' record is not a T, and First throws when no title matches, so a wrong name fails the test at
    ''' this point.
    ''' </summary>
    Private Shared Function Named(Of T As BelroZa.XMLClasses.clsBase)(ByVal Records As IEnumerable, ByVal Title As String) As T
        Return Records.Cast(Of T).First(Function(r) r.Title = Title)
    End Function

    ''' <summary>Picks chapters in the chapter picker: all of them, with the given tag and viewpoint filters.</summary>
    Private Shared Sub PickChapters(ByVal Program As ProgramWindow, Optional ByVal Tags As String = "", Optional ByVal Viewpoint As String = "All", Optional ByVal WithUnused As Boolean = False)
        ' Answer registers the handler for the next chapter picker, so it must be called before
        ' the menu click that opens the picker; the default Viewpoint "All" has to be the title of
        ' an entry in the viewpoint list, or First throws.
        Program.Answer(Of yWriter6.frmPickChapters)(Sub(f)
                                                        f.txtTags.Text = Tags
                                                        f.cmbVP.SelectedItem = f.cmbVP.Items.Cast(Of clsCharacter).First(Function(c) c.Title = Viewpoint)
                                                        f.chkUnused.Checked = WithUnused
                                                        ProgramWindow.Press(f, "OK")
                                                    End Sub)
    End Sub

    ''' <summary>Answers the next dialog that no other answer takes (the print dialogs) with Button.</summary>
    Private Shared Sub AnswerDialog(ByVal Program As ProgramWindow, ByVal Caption As String, ByVal Button As String, Optional ByVal Fill As Action(Of Form) = Nothing)
        ' Answer(Of Form) accepts any form, so checking the caption confirms that the expected
        ' dialog is the one being answered; Fill runs before the button is pressed.
        Program.Answer(Of Form)(Sub(f)
                                    Assert.Equal(Caption, f.Text)
                                    If Fill IsNot Nothing Then Fill(f)
                                    ProgramWindow.Press(f, Button)
                                End Sub)
    End Sub

    ''' <summary>The folder CUPS-PDF writes each print job to (its default, ~/PDF).</summary>
    Private Shared ReadOnly PdfFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ''' <summary>
    ''' Returns an empty array when the folder does not exist yet, so the list taken before a job
    ''' still works as the baseline for Except.
    ''' </summary>
    Private Shared Function PdfFiles() As String()
        Return If(Directory.Exists(PdfFolder), Directory.GetFiles(PdfFolder, "*.pdf"), New String() {})
    End Function

    Private Shared Function Run(ByVal Command As String, ByVal Arguments As String) As String
        ' Output can only be redirected when UseShellExecute is False.
        Dim Info As New ProcessStartInfo(Command, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using P As Process = Process.Start(Info)
            ' The whole output is read before WaitForExit so that a child process filling its
            ' output pipe cannot block while the test waits for it to exit.
            Dim Output As String = P.StandardOutput.ReadToEnd
            P.WaitForExit()
            Return Output
        End Using
    End Function

    ''' <summary>
    ''' The pages of the PDF files that the printer made since Before, oldest first: each page's
    ''' text, and the page's width and height (points) after it.
    ''' </summary>
    Private Shared Function Printed(ByVal Before() As String, ByVal Jobs As Integer) As List(Of String())
        ' Polling gives up after 60 seconds; the count check that follows then reports the
        ' shortfall.
        Dim Until As Date = Now.AddSeconds(60)
        Dim NewFiles As List(Of String)
        Do
            ProgramWindow.Wait(250)
            ' Only files whose paths are absent from Before count as new, and they are sorted by
            ' last write time so that the oldest job comes first.
            NewFiles = PdfFiles.Except(Before).OrderBy(Function(f) File.GetLastWriteTime(f)).ToList
        Loop Until (NewFiles.Count >= Jobs AndAlso Run("lpstat", "-o").Trim = "") OrElse Now > Until
        ' Fails when the deadline passed with too few files, and also when more jobs were written
        ' than expected.
        Assert.Equal(Jobs, NewFiles.Count)
        ' For each file, pdftotext -raw writes its text to standard output ("-"); trailing form
        ' feeds, spaces and line feeds are trimmed so the final form feed adds no empty page, and
        ' the text is split at each form feed, one entry per page; the "Page size:" value from
        ' pdfinfo is appended last, so a two-page job gives three entries.
        Return NewFiles.Select(Function(f) Run("pdftotext", "-raw """ & f & """ -").TrimEnd(ControlChars.FormFeed, " "c, ControlChars.Lf).Split(ControlChars.FormFeed).Select(Function(p) Regex.Replace(p, "\s+", " ").Trim) _
                                .Concat({Regex.Match(Run("pdfinfo", """" & f & """"), "Page size:\s+(\S+ x \S+)").Groups(1).Value}).ToArray).ToList
    End Function

    ' --- The project's reports (Project, Chapters and Scene menus)

    <Fact>
    Public Sub PrintProjectKeepsTheScenesThatPassTheTagAndViewpointFilters()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            For Each Scene As clsScene In Program.Project.Scenes
                ' Only Arrival is tagged "day"; every other scene is tagged "night".
                Scene.Tags = If(Scene.Title = "Arrival", "day", "night")
            Next
            ' With the "night" tag and the Ann viewpoint, Arrival is dropped for its tag and Storm
            ' for its viewpoint, leaving only Escape.
            PickChapters(Program, "night", "Ann")
            ' The answer is queued before the click because the question is asked while the print
            ' runs.
            Program.AnswerMessage("include scene summaries", "Yes")
            Program.Main.mnuPrintProject.PerformClick()
            Dim Lines() As String = Report("Novel by A. Writer")
            Assert.Contains("Only scenes with the following tag: night", Lines)
            ' Skip(2) passes over the heading lines, and the Like patterns keep only the chapter,
            ' title, viewpoint and Escape text lines, in report order.
            Assert.Equal({"Chapter 2", "Title: Escape", "Chapter: Chapter 2, Scene # 1", "Viewpoint: Ann", "Ann ran down the quay with the lantern."}, Lines.Skip(2).Where(Function(l) l Like "Chapter*" OrElse l Like "Title:*" OrElse l Like "Viewpoint:*" OrElse l Like "Ann ran*"))
            ' The words "storm" and "harbour" come from the text of the Storm and Arrival scenes,
            ' so their absence shows that both scenes were filtered out.
            Assert.DoesNotContain(Lines, Function(l) l.Contains("storm") OrElse l.Contains("harbour"))

            ' Without details, only the text of each scene, and its chapter's title.
            PickChapters(Program)
            Program.AnswerMessage("include scene summaries", "No")
            Program.Main.mnuPrintProject.PerformClick()
            ' With no filters all three scenes appear, and "* * *" separates scenes within one
            ' chapter; TakeWhile stops at the footer line that begins with "Lorbeto".
            Assert.Equal({"Novel by A. Writer", "Chapter 1", "Tom came to the harbour at dusk.", "* * *", "The storm broke over the town.", "Chapter 2", "Ann ran down the quay with the lantern."}, Report("Novel by A. Writer").TakeWhile(Function(l) Not l.StartsWith("Lorbeto")))
        End Using
    End Sub

    <Fact>
    Public Sub PrintSelectedChaptersAndChapterNotes()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' Only Chapter 1 gets a description, so Chapter 2 shows the placeholder in the chapter
            ' notes below.
            Named(Of clsChapter)(Program.Project.Chapters, "Chapter 1").DescText = "Tom reaches the town."
            ' The selection is cleared first so that an earlier selected chapter is not printed
            ' along with Chapter 2.
            Program.Main.ListChapters.SelectedItems.Clear()
            Program.Main.ListChapters.Items(1).Selected = True
            Program.AnswerMessage("include scene summaries", "Yes")
            ' This command uses the chapters selected in the list, so only the summaries question
            ' is answered and no picker is queued.
            Program.Main.mnuPrintSelectedChapters.PerformClick()
            Dim Lines() As String = Report("Novel by A. Writer")
            Assert.Contains("Title: Escape", Lines)
            Assert.Contains("Ann ran down the quay with the lantern.", Lines)
            Assert.DoesNotContain("Chapter 1", Lines)

            ' Chapter notes: every picked chapter, with a placeholder where it has no description.
            PickChapters(Program)
            Program.Main.mnuPrintChapterNotes.PerformClick()
            ' Take(5) covers the heading and both chapters; Chapter 2 has no description, so "No
            ' description" stands in for it.
            Assert.Equal({"Chapter Notes from Novel", "Chapter 1", "Tom reaches the town.", "Chapter 2", "No description"}, Report("Chapter Notes from Novel").Take(5))
            ' Cancelling the picker has to stop the job before any report window opens.
            Program.Answer(Of yWriter6.frmPickChapters)(Sub(f) ProgramWindow.Press(f, "Cancel"))
            Program.Main.mnuPrintChapterNotes.PerformClick()
            NoReport()
        End Using
    End Sub

    <Fact>
    Public Sub PrintSelectedScenesWithTheirDetails()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' Selecting Chapter 1 fills the scene list, and the wait lets that list fill before
            ' its items are selected.
            Program.Main.ListChapters.Items(0).Selected = True
            ProgramWindow.Wait(200)
            For Each Item As ListViewItem In Program.Main.ListScenes.Items
                Item.Selected = True
            Next
            Program.Main.mnuPrintScene.PerformClick()
            Dim Lines() As String = Report("Selected Scenes in Novel")
            ' Each scene's block opens with its title, chapter and scene number, viewpoint,
            ' locations and items.
            Assert.Equal({"Title: Arrival", "Chapter: Chapter 1, Scene # 1", "Viewpoint: Tom", "Location(s): Harbour", "Item(s): Lantern"}, Lines.Take(5))
            Assert.Contains("Tom came to the harbour at dusk.", Lines)
            Assert.Contains("Title: Storm", Lines)
            Assert.Contains("The storm broke over the town.", Lines)
            ' Each of the two scenes in Chapter 1 has its own Scene Filename line.
            Assert.Equal(2, Lines.Count(Function(l) l.StartsWith("Scene Filename: RTF_")))
        End Using
    End Sub

    <Fact>
    Public Sub PrintSceneNotesOfThePickedChaptersOrSayThereAreNone()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' No scene has notes at this point, so the job shows a message and opens no report;
            ' Program.Messages must hold that message.
            PickChapters(Program)
            Program.Main.mnuPrintSceneNotes.PerformClick()
            NoReport()
            Assert.Contains(Program.Messages, Function(m) m.Contains("There are no scene notes to print"))
            Named(Of clsScene)(Program.Project.Scenes, "Storm").Notes = "Make it rain."
            Named(Of clsScene)(Program.Project.Scenes, "Escape").Notes = "Add a chase."
            PickChapters(Program)
            Program.Main.mnuPrintSceneNotes.PerformClick()
            ' Arrival has no notes and is left out, and Storm, which has no viewpoint character,
            ' is listed with "N/A".
            Assert.Equal({"Scene Notes from Novel", "Ch 1 Scene 2, Viewpoint: N/A", "Title: Storm", "Notes: Make it rain.", "Ch 2 Scene 1, Viewpoint: Ann", "Title: Escape", "Notes: Add a chase."}, Report("Scene Notes from Novel").Take(7))
        End Using
    End Sub

    <Fact>
    Public Sub PrintScenesPerTagAndRecordsPerTag()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' With no tags on any scene, the report is refused with a message.
            Program.Main.PrintsScenesPerTagToolStripMenuItem.PerformClick()
            NoReport()
            Assert.Contains(Program.Messages, Function(m) m.Contains("only works if you enter one or more tags on your scenes"))
            ' Storm's "weather;night" is split at the semicolon into two tags.
            Named(Of clsScene)(Program.Project.Scenes, "Storm").Tags = "weather;night"
            Named(Of clsScene)(Program.Project.Scenes, "Escape").Tags = "night"
            Named(Of clsCharacter)(Program.Project.Chars, "Ann").Tags = "hero"
            Named(Of clsLocation)(Program.Project.Locations, "Harbour").Tags = "sea"
            ' Tags on characters, locations and items are kept apart from scene tags; each per-tag
            ' report below shows only its own kind.
            Named(Of clsItem)(Program.Project.Items, "Lantern").Tags = "light"

            Program.Answer(Of yWriter6.frmPickTags)(Sub(f)
                                                        ' The picker lists each scene tag once, in the order
                                                        ' the assert gives, even though "night" is on two
                                                        ' scenes.
                                                        Assert.Equal({"weather", "night"}, f.lstTags.Items.Cast(Of String))
                                                        ProgramWindow.Press(f, "OK")
                                                    End Sub)
            Program.Main.PrintsScenesPerTagToolStripMenuItem.PerformClick()
            ' Skip(2) passes over the heading lines; each tag is followed by its scenes, each
            ' prefixed with its chapter number.
            Assert.Equal({"weather", "(Ch 1) Storm", "night", "(Ch 1) Storm", "(Ch 2) Escape"}, Report("Scenes per Tag").Skip(2).Take(5))
            ' The unchecked tags are left out; none checked, no report.
            Program.Answer(Of yWriter6.frmPickTags)(Sub(f)
                                                        ' Index 0 is "weather", so only "night" stays
                                                        ' checked.
                                                        f.lstTags.SetItemChecked(0, False)
                                                        ProgramWindow.Press(f, "OK")
                                                    End Sub)
            Program.Main.PrintsScenesPerTagToolStripMenuItem.PerformClick()
            Assert.Equal({"night", "(Ch 1) Storm", "(Ch 2) Escape"}, Report("Scenes per Tag").Skip(2).Take(3))
            ' Cancel in the tag picker must stop the job before any report window opens.
            Program.Answer(Of yWriter6.frmPickTags)(Sub(f) ProgramWindow.Press(f, "Cancel"))
            Program.Main.PrintsScenesPerTagToolStripMenuItem.PerformClick()
            NoReport()

            ' Each per-tag report opens its own tag picker, so one answer is queued before each
            ' click.
            Program.Answer(Of yWriter6.frmPickTags)(Sub(f) ProgramWindow.Press(f, "OK"))
            Program.Main.PrintCharactersPerTagToolStripMenuItem.PerformClick()
            Assert.Equal({"hero", "Ann"}, Report("Chars per Tag").Skip(2).Take(2))
            Program.Answer(Of yWriter6.frmPickTags)(Sub(f) ProgramWindow.Press(f, "OK"))
            Program.Main.PrintLocationsPerTagToolStripMenuItem.PerformClick()
            Assert.Equal({"sea", "Harbour"}, Report("Locations per Tag").Skip(2).Take(2))
            Program.Answer(Of yWriter6.frmPickTags)(Sub(f) ProgramWindow.Press(f, "OK"))
            Program.Main.PrintItemsPerTagToolStripMenuItem.PerformClick()
            Assert.Equal({"light", "Lantern"}, Report("Items per Tag").Skip(2).Take(2))
        End Using
    End Sub

    <Fact>
    Public Sub PrintSceneListLeavesOutUnusedScenes()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' Marking Storm unused drops it from the scene list unless the picker's unused box is
            ' checked.
            Named(Of clsScene)(Program.Project.Scenes, "Storm").Unused = True
            PickChapters(Program)
            Program.Main.PrintSceneListToolStripMenuItem.PerformClick()
            ' Storm's file, RTF_00002.rtf, is missing between the other two, which shows that only
            ' the unused scene was dropped.
            Assert.Equal({"Scene List from Novel", "Ch 1 1) Arrival", "File: RTF_00001.rtf", "Ch 2 1) Escape", "File: RTF_00003.rtf"}, Report("Scene List from Novel").Take(5))
            PickChapters(Program, WithUnused:=True)
            Program.Main.PrintSceneListToolStripMenuItem.PerformClick()
            ' As the second scene of Chapter 1, Storm's line carries no "Ch" prefix, only its
            ' number and title.
            Assert.Contains("2) Storm", Report("Scene List from Novel"))
        End Using
    End Sub

    ' --- Characters, locations, items and notes

    <Fact>
    Public Sub PrintCharacterLocationAndItemLists()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Tom As clsCharacter = Named(Of clsCharacter)(Program.Project.Chars, "Tom")
            Tom.FullName = "Thomas Reed"
            Tom.Bio = "A sailor."
            Named(Of clsLocation)(Program.Project.Locations, "Harbour").DescText = "Grey stone quays."
            Named(Of clsItem)(Program.Project.Items, "Lantern").Notes = "Always lit."
            Program.Main.mnuPrintChar.PerformClick()
            Dim Lines() As String = Report("Character List")
            ' An empty AKA still prints "(AKA: )", and the empty Goals label ends up on the same
            ' line as the bio.
            Assert.Equal({"Character List", "Novel by A. Writer", "Name: Tom (AKA: ) Full Name: Thomas Reed", "Bio: A sailor. Goals:"}, Lines.Take(4))
            Assert.Contains("Name: Ann (AKA: ) Full Name:", Lines)
            Program.Main.mnuPrintLocationList.PerformClick()
            ' Skip(2) passes over the title lines; "Details Image" is the column heading row, and
            ' the empty Notes and Tags labels still appear.
            Assert.Equal({"Details Image", "Harbour", "Desc: Grey stone quays.", "Notes:", "Tags:"}, Report("Location List for Novel").Skip(2).Take(5))
            Program.Main.mnuPrintItemList.PerformClick()
            Assert.Equal({"Details Image", "Lantern", "Desc:", "Notes: Always lit.", "Tags:"}, Report("Item List for Novel").Skip(2).Take(5))
        End Using
    End Sub

    <Fact>
    Public Sub PrintScenesPerCharacterLocationAndItem()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' Adding Harbour to Escape makes Harbour appear in two scenes, which the location
            ' report below counts.
            Named(Of clsScene)(Program.Project.Scenes, "Escape").AddLocationByID(Named(Of clsLocation)(Program.Project.Locations, "Harbour").ID)
            Program.Main.PrintScenesPerCharacterToolStripMenuItem.PerformClick()
            ' Each character is listed with the scenes it is in, with "VP" on the scene lines
            ' where it is the viewpoint, followed by a count of those scenes.
            Assert.Equal({"Tom", "1 (Chapter 1) VP Arrival", "Appears in 1 scene(s)", "Ann", "1 (Chapter 2) VP Escape", "Appears in 1 scene(s)"}, Report("Scenes per Character").Skip(2).Take(6))
            Program.Main.PrintScenesPerLocationToolStripMenuItem.PerformClick()
            Assert.Equal({"Harbour", "1 (Chapter 1) Arrival", "2 (Chapter 2) Escape", "Appears in 2 scene(s)"}, Report("Scenes per Location").Skip(2).Take(4))
            Program.Main.PrintScenesPerItemToolStripMenuItem.PerformClick()
            Assert.Equal({"Lantern", "1 (Chapter 1) Arrival", "Appears in 1 scene(s)"}, Report("Scenes per Item").Skip(2).Take(3))
        End Using
    End Sub

    <Fact>
    Public Sub PrintSelectedNotesOrAllNotes()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' The project already holds the note "Idea"; "Ending" makes a second note, which is
            ' printed only by the all-notes command.
            Program.Project.AddNote(New clsNote With {.Title = "Ending", .DescText = "They sail away."})
            ' The notes list is on its own tab, which is selected first and given 300 ms before it
            ' is used.
            Program.Main.TabControlMain.SelectedTab = Program.Main.tabProjectNotes
            ProgramWindow.Wait(300)
            ' With no note selected, the command shows a message and opens no report.
            Program.Main.PrintSelectedNotesToolStripMenuItem.PerformClick()
            NoReport()
            Assert.Contains(Program.Messages, Function(m) m.Contains("Select one or more notes to print"))
            Program.Main.ListNotes.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Idea").Selected = True
            Program.Main.PrintSelectedNotesToolStripMenuItem.PerformClick()
            ' Only the selected note, Idea, follows the column headings.
            Assert.Equal({"Project Notes", "Novel by A. Writer", "Title Description", "Idea A twist at the end."}, Report("Project Notes").Take(4))
            ' The all-notes report stays open so that it can be printed from its own toolbar
            ' before Report reads it.
            Program.Main.PrintAllNotesToolStripMenuItem.PerformClick()
            ' Printed from the report window.
            Dim Before() As String = PdfFiles()
            AnswerDialog(Program, "Print", "OK")
            ' Finds the still-open Project Notes window, takes its single ToolStrip, and clicks
            ' that toolbar's first item to print; the Print dialog answer was queued just before.
            ProgramWindow.AllControls(Application.OpenForms.Cast(Of Form).Last(Function(f) f.Text = "Project Notes")).OfType(Of ToolStrip).Single.Items(0).PerformClick()
            ' Printed(...).Single.First is the text of the first page of the only new job, and it
            ' must hold both notes and then the start of the footer.
            Assert.Matches("^Project Notes Novel by A. Writer Title Description Idea A twist at the end. Ending They sail away. Lorbeto - ", Printed(Before, 1).Single.First)
            ' Report then reads and closes that same window, which lists both notes.
            Assert.Equal({"Title Description", "Idea A twist at the end.", "Ending They sail away."}, Report("Project Notes").Skip(2).Take(3))
        End Using
    End Sub

    ' --- The Print menu: summaries, synopses and schedules

    <Fact>
    Public Sub PrintSummaryAndSynopsesOfThePickedChapters()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Named(Of clsScene)(Program.Project.Scenes, "Arrival").DescText = "Tom lands."
            ' Status 3 shows as "1st Edit" in the reports, and the other scenes show "Outline".
            Named(Of clsScene)(Program.Project.Scenes, "Escape").Status = 3
            PickChapters(Program)
            Program.Main.mnuPrintSummary.PerformClick()
            ' The table rows break into several lines once blanks are collapsed, so each scene
            ' takes four lines: chapter and scene, viewpoint and title, word count, and status.
            Assert.Equal({"Chapter Viewpoint Title Wordcount", "Ch 1 Sc 1", "Tom Arrival", "7", "Outline", "Sc 2", "N/A Storm", "6", "Outline", "Ch 2 Sc 1", "Ann Escape", "8", "1st Edit"}, Report("Summary of Novel").Skip(2).Take(13))

            ' With the Tom viewpoint filter, only Arrival is left in the synopsis.
            PickChapters(Program, Viewpoint:="Tom")
            Program.Main.mnuPrintSynopsis.PerformClick()
            ' The footer line is cut down to "Lorbeto - " so that the rest of that line, which can
            ' vary, does not matter to the comparison.
            Assert.Equal({"Synopsis of Novel", "Does not include any scenes or chapters marked as 'Unused'", "Only includes scenes with 'Tom' as viewpoint character", "Chapter Scene Desc", "Chapter 1 1 (Tom) Arrival", "Tom lands.", "Lorbeto - "}, Report("Synopsis of Novel").Select(Function(l) If(l.StartsWith("Lorbeto"), "Lorbeto - ", l)))

            PickChapters(Program)
            Program.Main.mnuPrintFullSynopsis.PerformClick()
            ' Chapter word counts are the sums of their scenes' counts: Chapter 1 is 7 + 6 = 13
            ' and Chapter 2 is 8; scenes with no description show "No Description".
            Assert.Equal({"Ch 1 13 words", "Sc1", "Outline Arrival", "Tom (7 words)", "Tom lands.", "Sc2", "Outline Storm", "N/A (6 words)", "No Description", "Ch 2 8 words", "Sc1", "1st Edit Escape", "Ann (8 words)", "No Description"}, Report("Expanded Synopsis of Novel").Skip(2).Take(14))
        End Using
    End Sub

    <Fact>
    Public Sub PrintWorkScheduleForOneStatus()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' From 22:00 on, Start is the next day, so Start is always today or tomorrow, taken at
            ' midnight.
            Dim Start As Date = Now.AddDays(If(Now.Hour >= 22, 1, 0)).Date
            ' The slot at index 3 holds the "1st Edit" window, from Start to the day after, and
            ' the schedule reports that day as its due date.
            Program.Project.DeadlineStartDate(3) = Start
            Program.Project.DeadlineDate(3) = Start.AddDays(1)
            ' The date in slot 5 is the one the report counts down to, which gives the "10" in the
            ' days-left line.
            Program.Project.DeadlineDate(5) = Start.AddDays(10)
            ' Storm is already at "1st Edit", so only Arrival and Escape still need to reach it.
            Named(Of clsScene)(Program.Project.Scenes, "Storm").Status = 3
            Program.Main.mnuPrintOnStatus2.PerformClick()
            Dim Lines() As String = Report("Work Schedule")
            Assert.Contains("Days left until project completion date: 10", Lines)
            ' The plan begins at the "You need to turn" line; anything before it is left out.
            Dim Plan = Lines.SkipWhile(Function(l) Not l.StartsWith("You need to turn")).ToArray
            Assert.Equal("You need to turn the following scenes into '1st Edit' by " & Start.AddDays(1), Plan(0))
            ' The two scenes are spread one per day across the two-day window; the regex strips
            ' the leading dashes and the trailing "(Current total N words)" with its dashes,
            ' leaving only the scene and date text.
            Assert.Equal({"Chapter 1.1 Arrival (7w, Tom, Outline)", "Complete by " & Format(Start, "ddd") & " " & Start, "Chapter 2.1 Escape (8w, Ann, Outline)", "Complete by " & Format(Start.AddDays(1), "ddd") & " " & Start.AddDays(1)},
                         Plan.Skip(1).Take(4).Select(Function(l) Regex.Replace(l, "^-+ | ?-+\(Current total \d+ words\)-+$", "")))
        End Using
    End Sub

    <Fact>
    Public Sub PrintDailyWritingTargetAndOneDayWorksheet()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' The project's scenes hold 7 + 6 + 8 = 21 words, so 1021 leaves 1000 to write over
            ' four days: 250 a day, with running totals of 250, 500, 750 and 1000.
            Program.Project.WordTarget = 1021
            Program.Project.WordCountStart = 0
            Program.Project.WordTargetStartDate = Now.Date.AddDays(1)
            Program.Project.WordTargetEndDate = Now.Date.AddDays(4)
            Program.Main.mnuDailyWritingTargetToolStripMenuItem.PerformClick()
            ' The rows are taken between the line starting with "Date " and the footer.
            Dim Rows = Report("Daily Writing Target").SkipWhile(Function(l) Not l.StartsWith("Date ")).Skip(1).TakeWhile(Function(l) Not l.StartsWith("Lorbeto")).ToArray
            ' 21 words written; 1000 more over four days, one row each.
            Assert.Equal(Enumerable.Range(0, 4).Select(Function(i) CStr(Now.Date.AddDays(1 + i)) & " 250 " & (250 * (i + 1))), Rows)

            ' Three answers are queued in the order they are asked: words for today, words per
            ' hour, and the start time in the date-time form.
            Program.AnswerMessage("How many words do you want to write today?", "OK", Input:="1200")
            Program.AnswerMessage("How many words per hour?", "OK", Input:="500")
            Program.Answer(Of SJVars.frmDateTime)(Sub(f)
                                                      ProgramWindow.AllControls(f).OfType(Of DateTimePicker).Single.Value = Date.Today.AddHours(13).AddMinutes(30)
                                                      ProgramWindow.Press(f, "OK")
                                                  End Sub)
            ' Rows end on the whole hours after the 13:30 start, each adding 500 to the running
            ' total; Take(4) checks the heading and the first three rows.
            Program.Main.OneDayWritingWorksheetToolStripMenuItem.PerformClick()
            Assert.Equal({"End Time New words written Running Total Progressive Target Net +/-", "14:00 500", "15:00 1000", "16:00 1500"}, Report("One day writing worksheet").Skip(1).Take(4))
            ' More words than a day's hours give: a message and no worksheet.
            Program.AnswerMessage("How many words do you want to write today?", "OK", Input:="13000")
            Program.AnswerMessage("How many words per hour?", "OK", Input:="500")
            Program.Main.OneDayWritingWorksheetToolStripMenuItem.PerformClick()
            NoReport()
            Assert.Contains(Program.Messages, Function(m) m.Contains("Words per hour x 24 is less than the words you want to write in one day"))
        End Using
    End Sub

    ' --- The scene-list window and the editor

    <Fact>
    Public Sub SceneListWindowPrintsItsRows()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Program.Main.mnuSceneList.PerformClick()
            ProgramWindow.Wait(300)
            ' Single requires exactly one open scene-list window.
            Dim SceneList As yWriter6.frmSceneList = Application.OpenForms.OfType(Of yWriter6.frmSceneList).Single
            SceneList.cmdPrint.PerformClick()
            Dim Lines() As String = Report("Scene List")
            ' The third non-blank line is the heading row, made from the list's column header
            ' texts joined by spaces.
            Assert.Equal(String.Join(" ", SceneList.ListScenes.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text)), Lines(2))
            ' One row per scene in list order, each ending with its file name.
            Assert.Equal({"Chapter 1 Outline A 7 0 0 0 Tom Arrival 0 0 0 RTF_00001.rtf", "Chapter 1 Outline A 6 0 0 0 N/A Storm 0 0 0 RTF_00002.rtf", "Chapter 2 Outline A 8 0 0 0 Ann Escape 0 0 0 RTF_00003.rtf"}, Lines.Skip(3).Take(3))
            ' The scene-list window is closed so that it is not left open when the test ends.
            SceneList.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EditorPrintsItsScene()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Program.Main.ListChapters.Items(0).Selected = True
            ProgramWindow.Wait(200)
            ' The Storm row is found by any subitem showing "Storm", since the column holding the
            ' title is not fixed here.
            Dim Item As ListViewItem = Program.Main.ListScenes.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = "Storm"))
            ' The Storm row is both focused and selected before the edit command runs.
            Program.Main.ListScenes.FocusedItem = Item
            Item.Selected = True
            Program.Main.mnuEditScene.PerformClick()
            ProgramWindow.Wait(300)
            ' Only a visible editor is taken, and Single requires exactly one of those.
            Dim Editor As yWriter6.frmEditor = Application.OpenForms.OfType(Of yWriter6.frmEditor).Single(Function(f) f.Visible)
            Editor.mnuPrintScene.PerformClick()
            ' The editor's report window is titled with the scene's title.
            Dim Lines() As String = Report("Storm")
            Assert.Equal({"Title: Storm", "Chapter: Chapter 1, Scene # 2", "Viewpoint: N/A"}, Lines.Take(3))
            Assert.Contains("The storm broke over the town.", Lines)
            Editor.Close()
        End Using
    End Sub

    ' --- Printed on the printer

    <Fact>
    Public Sub IndexCardsArePrintedInTheLayoutAsked()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Named(Of clsScene)(Program.Project.Scenes, "Storm").DescText = "Rain on the roofs."
            Dim Before() As String = PdfFiles()
            PickChapters(Program)
            Program.Answer(Of yWriter6.frmIndexCards)(Sub(f)
                                                          ' One card down and two across gives two cards a
                                                          ' page, so the job has two pages plus the page-size
                                                          ' entry: three entries in all.
                                                          f.NUDDown.Value = 1
                                                          f.NUDAcross.Value = 2
                                                          ProgramWindow.Press(f, "OK")
                                                      End Sub)
            AnswerDialog(Program, "Print", "OK")
            Program.Main.mnuPrintSceneCards.PerformClick()
            ' Two cards a page: the three scenes take two pages.
            Dim Pages() As String = Printed(Before, 1).Single
            Assert.Equal(3, Pages.Length)
            ' "(Printed .*)" matches whatever the printed stamp holds; a scene without a
            ' description shows "No summary".
            Assert.Matches("^Novel by A. Writer. Page 1 \(Printed .*\) Chapter 1.1\) Arrival \(7 words\) --- No summary Chapter 1.2\) Storm \(6 words\) --- Rain on the roofs.$", Pages(0))
            Assert.Matches("^Novel by A. Writer. Page 2 \(Printed .*\) Chapter 2.1\) Escape \(8 words\) --- No summary$", Pages(1))

            ' Cancelled at the layout: nothing is printed.
            PickChapters(Program)
            Program.Answer(Of yWriter6.frmIndexCards)(Sub(f) ProgramWindow.Press(f, "Cancel"))
            ' Caption "Never" makes the answer fail its caption check if any print dialog appears
            ' after the layout is cancelled.
            AnswerDialog(Program, "Never", "Cancel")
            Program.Main.mnuPrintSceneCards.PerformClick()
            ProgramWindow.Wait(500)
            ' The only new file is the job printed above, so the cancelled job wrote nothing.
            Assert.Equal(Before.Length + 1, PdfFiles.Length)
        End Using
    End Sub

    <Fact>
    Public Sub StoryboardPreviewsPrintsAndTakesThePageSetup()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' Adds a fourth scene titled Dawn so that the storyboard needs more columns than one
            ' upright page holds.
            Program.Project.SceneByID(Program.Project.AddNewScene(Program.Project.Chapters.ChapterByIndex(2).ID)).Title = "Dawn"
            Program.Main.mnuStoryboard.PerformClick()
            ProgramWindow.Wait(300)
            Dim Storyboard As yWriter6.frmStoryBoard = Application.OpenForms.OfType(Of yWriter6.frmStoryBoard).Single
            Dim Pages As New List(Of Boolean)
            ' Each page drawn adds whether the print controller was a preview, so Pages records
            ' the order of previewed and printed pages.
            AddHandler Storyboard.PrintDocument1.PrintPage, Sub(s, e) Pages.Add(Storyboard.PrintDocument1.PrintController.IsPreview)
            Dim Before() As String = PdfFiles()

            ' The preview dialog is given 300 ms to draw its pages and is then closed.
            Program.Answer(Of PrintPreviewDialog)(Sub(f)
                                                      ProgramWindow.Wait(300)
                                                      f.Close()
                                                  End Sub)
            Storyboard.PrintPreviewToolStripMenuItem.PerformClick()
            AnswerDialog(Program, "Print", "OK")
            Storyboard.PrintToolStripMenuItem.PerformClick()
            ' The Landscape radio button is found with its mnemonic "&" removed, and is checked
            ' before OK is pressed.
            AnswerDialog(Program, "Page Setup", "OK", Sub(f) ProgramWindow.AllControls(f).OfType(Of RadioButton).Single(Function(r) r.Text.Replace("&", "") = "Landscape").Checked = True)
            Storyboard.PageSetupToolStripMenuItem.PerformClick()
            AnswerDialog(Program, "Print", "OK")
            Storyboard.PrintToolStripMenuItem.PerformClick()
            ' A preview after printing previews, and prints nothing.
            Program.Answer(Of PrintPreviewDialog)(Sub(f)
                                                      ProgramWindow.Wait(300)
                                                      f.Close()
                                                  End Sub)
            ' Pages then holds two previewed upright pages, two printed upright pages, one printed
            ' page across, and this preview's one page across.
            Storyboard.PrintPreviewToolStripMenuItem.PerformClick()

            ' Four scenes in three viewpoint rows: inside the margins an upright page holds three
            ' columns, so it takes two pages, and a page across holds five.
            Assert.Equal({True, True, False, False, False, True}, Pages)
            ' The two print jobs come back oldest first: the upright job, then the job across the
            ' page.
            Dim Jobs As List(Of String()) = Printed(Before, 2)
            ' Image only, no text; the first upright, the second across the page.
            Dim Across As Func(Of String(), Boolean) = Function(j) Val(j(1)) > Val(j(1).Split("x"c)(1))
            ' Each job's first page has no text because the storyboard is printed as an image.
            Assert.Equal({"", "", False, True}, {Jobs(0)(0), Jobs(1)(0), Across(Jobs(0)), Across(Jobs(1))})
            ' pdfimages -list lists the images in one of the new files, the first one Except
            ' returns.
            Assert.Contains("image", Run("pdfimages", "-list """ & PdfFiles.Except(Before).First & """"))
            ' The storyboard window is closed so that it is not left open when the test ends.
            Storyboard.Close()
        End Using
    End Sub
End Class
