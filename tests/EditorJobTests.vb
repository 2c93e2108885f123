Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports yW5Lib

' The scene jobs: editing scenes from the main window, the search menu, and the scene editor
' window (frmEditor) as the main window opens it.
Public Class EditorJobTests
    Implements IDisposable

    ''' <summary>The editor and find windows the program opened, closed after each test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a copy first, because disposing a form removes it from OpenForms while the
        ' loop would still be walking that collection.
        For Each Window As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) TypeOf f Is yWriter6.frmEditor OrElse TypeOf f Is Lorbeto.frmFind).ToList
            Window.Dispose()
        Next
    End Sub

    Private Shared Function SceneNamed(ByVal Program As ProgramWindow, ByVal Title As String) As clsScene
        ' First throws if no scene has the title, so a misspelt title fails the test at once.
        Return Program.Project.Scenes.Cast(Of clsScene).First(Function(s) s.Title = Title)
    End Function

    ''' <summary>Clicks the scene's chapter and then the scene in the main window's lists.</summary>
    Friend Shared Function SelectScene(ByVal Program As ProgramWindow, ByVal Title As String) As clsScene
        Dim Scene As clsScene = SceneNamed(Program, Title)
        ' List items are keyed by the ID as text, so the chapter row is found by the scene's
        ' BelongsToChID.
        Program.Main.ListChapters.FocusedItem = Program.Main.ListChapters.Items(CStr(Scene.BelongsToChID))
        For Each Chapter As ListViewItem In Program.Main.ListChapters.Items
            ' Only the scene's own chapter is left selected. The scene list then holds that
            ' chapter's scenes when the scene row is looked up after the pause.
            Chapter.Selected = Chapter Is Program.Main.ListChapters.FocusedItem
        Next
        ProgramWindow.Wait(100)
        Dim Item As ListViewItem = Program.Main.ListScenes.Items(CStr(Scene.ID))
        Program.Main.ListScenes.FocusedItem = Item
        For Each Other As ListViewItem In Program.Main.ListScenes.Items
            Other.Selected = Other Is Item
        Next
        ProgramWindow.Wait(100)
        Return Scene
    End Function

    ''' <summary>Opens the named scene from Scene, Edit and returns its editor window.</summary>
    Friend Shared Function OpenEditor(ByVal Program As ProgramWindow, ByVal Title As String) As yWriter6.frmEditor
        Dim Scene As clsScene = SelectScene(Program, Title)
        Program.Main.mnuEditScene.PerformClick()
        ProgramWindow.Wait(300)
        ' This returns Nothing when no visible editor with the scene's ID opened, for example when
        ' the program refuses a scene marked for external editing.
        Return Application.OpenForms.OfType(Of yWriter6.frmEditor).FirstOrDefault(Function(f) f.Visible AndAlso f.ID = Scene.ID)
    End Function

    ''' <summary>
    ''' One shared converter serves all tests. It is built from the shared log and settings objects.
    ''' </summary>
    Friend Shared ReadOnly Reader As New Lorbeto.clsRTF(SJVars.clsShared.cLog, SJVars.clsShared.cSettings)

    Friend Shared Function SavedRTF(ByVal ProjectFile As String, ByVal Scene As clsScene) As String
        ' Scene text files sit in an RTF5 folder beside the project file, under each scene's
        ' RTFFilename. Reading the file checks what was written to disk, not what is held in
        ' memory.
        Return File.ReadAllText(Path.Combine(Path.GetDirectoryName(ProjectFile), "RTF5", Scene.RTFFilename))
    End Function

    ''' <summary>The scene's text as saved in its RTF file, read back as plain text.</summary>
    Friend Shared Function SavedText(ByVal ProjectFile As String, ByVal Scene As clsScene) As String
        ' TrimEnd removes the trailing line breaks the conversion leaves, so results compare equal
        ' to plain sentences.
        Return Reader.RtfToTxt(SavedRTF(ProjectFile, Scene)).TrimEnd
    End Function

    Private Shared Function Plain(ByVal Scene As clsScene) As String
        Return Reader.RtfToTxt(Scene.TextRTF).TrimEnd
    End Function

    ''' <summary>Raises a protected event method (OnDragDrop, OnLinkClicked ...) of a control.</summary>
    Private Shared Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        ' The protected On... method is called by reflection, so the control raises its event as
        ' if the user had acted. A misspelt method name leaves GetMethod with Nothing, and Invoke
        ' then fails.
        Target.GetType.GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Args})
        ProgramWindow.Wait(100)
    End Sub

    ''' <summary>Shows the tab pages that hold the button, as a user does, and clicks it.</summary>
    Private Shared Sub Click(ByVal Button As Button)
        Dim c As Control = Button
        ' The loop walks from the button up through its parents and selects every enclosing tab
        ' page, including nested ones. PerformClick on a WinForms button does nothing while the
        ' button cannot be selected.
        Do While c.Parent IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        Loop
        ProgramWindow.Wait(50)
        Button.PerformClick()
        ProgramWindow.Wait(100)
    End Sub

    Private Shared Function FindWindow() As Lorbeto.frmFind
        ' Last takes the most recently opened visible find window, so a window closed earlier is
        ' not picked up.
        Return Application.OpenForms.OfType(Of Lorbeto.frmFind).Last(Function(f) f.Visible)
    End Function

    <Fact>
    Public Sub EditSceneOpensItsTextLockedAndRefusesAnExternallyEditedOne()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Editor = OpenEditor(Program, "Arrival")
            Assert.Equal("Arrival", Editor.txtTitle.Text)
            Assert.Equal("Tom came to the harbour at dusk.", Editor.txtMain.Text.TrimEnd)
            ' Opening a scene in the editor locks it.
            Assert.True(SceneNamed(Program, "Arrival").Locked)
            SceneNamed(Program, "Storm").MarkExternalEditing()
            ' A scene marked for external editing gets no editor, only a message.
            Assert.Null(OpenEditor(Program, "Storm"))
            Assert.Contains(Program.Messages, Function(m) m.Contains("opened in an external editor"))
        End Using
    End Sub

    <Fact>
    Public Sub MainTabsSaveDescriptionTitleAndGoalsButNotWhileTheEditorIsOpen()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Storm As clsScene = SelectScene(Program, "Storm")
            Program.Main.txtDesc.Text = "Rain all night."
            Click(Program.Main.cmdSaveSceneDesc)
            Program.Main.txtGoal.Text = "Stay dry"
            Click(Program.Main.cmdSaveGoals)
            Program.Main.txtSceneTitle.Text = "Tempest"
            ' The title is saved when the box loses focus, not by a button.
            Raise(Program.Main.txtSceneTitle, "OnLostFocus", EventArgs.Empty)
            Assert.Equal("Rain all night.", Storm.DescText)
            Assert.Equal("Stay dry", Storm.Goal)
            Assert.Equal("Tempest", Storm.Title)
            Assert.True(Program.Main.ListScenes.Items(CStr(Storm.ID)).SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = "Tempest"))
            Program.Main.mnuSaveProj.PerformClick()
            ProgramWindow.Wait(200)
            Assert.Contains("Rain all night.", File.ReadAllText(ProjectFile))
            ' While the scene is open in its editor, its fields on the main tabs cannot be saved.
            OpenEditor(Program, "Arrival")
            SelectScene(Program, "Arrival")
            Assert.True(Program.Main.txtDesc.ReadOnly)
            Assert.False(Program.Main.cmdSaveSceneDesc.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ExternalEditingOpensTheFileAndFinishingReloadsIt()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' The first call empties the record of shell-opened items. The next call then holds
            ' only what this test's click opens.
            ProgramWindow.ShellOpened()
            Dim Storm As clsScene = SelectScene(Program, "Storm")
            Dim RTFFile As String = Path.Combine(Path.GetDirectoryName(ProjectFile), "RTF5", Storm.RTFFilename)
            Program.Main.OpenRTFWithDefaultEditorToolStripMenuItem.PerformClick()
            Assert.True(Storm.EditingExternal)
            Assert.Contains(RTFFile, ProgramWindow.ShellOpened().Single)
            Assert.Contains(Program.Messages, Function(m) m.Contains("NOT RECOMMENDED"))
            ' A second click on a scene already out for external editing is refused.
            Program.Main.OpenRTFWithDefaultEditorToolStripMenuItem.PerformClick()
            Assert.Contains(Program.Messages, Function(m) m.Contains("Scene is already open"))
            ' The test overwrites the file as an external editor would. Finishing reloads the
            ' scene from it.
            File.WriteAllText(RTFFile, SceneRTF("The storm broke and the sea rose high."))
            Program.Main.FinishedWithExternalEditorToolStripMenuItem.PerformClick()
            Assert.False(Storm.EditingExternal)
            Assert.Equal("The storm broke and the sea rose high.", Plain(Storm))
            ' The word count is 8 from "The storm broke and the sea rose high.", so the count is
            ' rebuilt on reload.
            Assert.Equal(8, Storm.Wordcount)
        End Using
    End Sub

    <Fact>
    Public Sub DroppedTextAndRtfFilesAreAppendedToTheScene()
        Dim ProjectFile As String = MakeNovel()
        Dim Folder As String = NewFolder()
        Dim TextFile As String = Path.Combine(Folder, "more.txt"), RTFFile As String = Path.Combine(Folder, "more.rtf"), Other As String = Path.Combine(Folder, "more.doc")
        File.WriteAllText(TextFile, "Thunder rolled.")
        File.WriteAllText(RTFFile, SceneRTF("Lightning struck."))
        File.WriteAllText(Other, "ignored")
        Using Program As New ProgramWindow(ProjectFile)
            Dim Storm As clsScene = SelectScene(Program, "Storm")
            Dim Drop = Sub(Files() As String)
                           ' The drop point is a few pixels inside Storm's row, converted to
                           ' screen coordinates because DragEventArgs carries screen positions.
                           Dim Bounds As Drawing.Rectangle = Program.Main.ListScenes.Items(CStr(Storm.ID)).Bounds
                           Dim At As Drawing.Point = Program.Main.ListScenes.PointToScreen(New Drawing.Point(Bounds.X + 5, Bounds.Y + 3))
                           Dim Data As New DataObject(DataFormats.FileDrop, Files)
                           Raise(Program.Main.ListScenes, "OnDragDrop", New DragEventArgs(Data, 0, At.X, At.Y, DragDropEffects.Copy, DragDropEffects.Copy))
                       End Sub
            Drop({TextFile, RTFFile, Other})
            ' The original text is followed by a line break. The text file and the RTF file are
            ' then joined with no separator, in the order dropped, and the .doc file adds nothing.
            Dim Expected As String = "The storm broke over the town." & vbCrLf & "Thunder rolled.Lightning struck."
            Assert.Equal(Expected, Plain(Storm))
            Assert.Equal(Expected, SavedText(ProjectFile, Storm))
            ' With Storm open in the editor the scene is locked, so the same drop is refused and
            ' the text stays as it was.
            OpenEditor(Program, "Storm")
            Drop({TextFile})
            Assert.Contains(Program.Messages, Function(m) m.Contains("That scene is locked"))
            Assert.Equal(Expected, Plain(Storm))
        End Using
    End Sub

    <Fact>
    Public Sub HyperlinksInDescriptionNotesAndTextOpenInTheBrowser()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScene(Program, "Arrival")
            ProgramWindow.ShellOpened()
            Raise(Program.Main.txtDesc, "OnLinkClicked", New LinkClickedEventArgs("http://example.com/desc"))
            Raise(Program.Main.txtSceneNotes, "OnLinkClicked", New LinkClickedEventArgs("http://example.com/notes"))
            ' Links from both boxes reach the shell in the order they were clicked.
            Assert.Equal({"http://example.com/desc", "http://example.com/notes"}, ProgramWindow.ShellOpened())
            Dim Editor = OpenEditor(Program, "Arrival")
            Raise(Editor.txtDesc, "OnLinkClicked", New LinkClickedEventArgs("http://example.com/a"))
            Raise(Editor.txtNotes, "OnLinkClicked", New LinkClickedEventArgs("http://example.com/b"))
            Raise(Editor.txtMain, "OnLinkClicked", New LinkClickedEventArgs("http://example.com/c"))
            Assert.Equal({"http://example.com/a", "http://example.com/b", "http://example.com/c"}, ProgramWindow.ShellOpened())
        End Using
    End Sub

    <Fact>
    Public Sub FindAcrossScenesStepsForwardBackAndReportsTheEnd()
        Using Program As New ProgramWindow(MakeNovel())
            Program.Main.mnuFind.PerformClick()
            Dim Find As Lorbeto.frmFind = FindWindow()
            Find.cmbFind.Text = "the"
            Find.cmdFindNext.PerformClick()
            ProgramWindow.Wait(100)
            ' Without "Match case", "the" is found in Arrival ("to the harbour"), then at the start of Storm.
            Assert.Equal("Tom came to the harbour at dusk.", Program.Main.txtBody.Text.TrimEnd)
            ' In "Tom came to the harbour at dusk." the first "the" begins after "Tom came to ",
            ' which is 12 characters.
            Assert.Equal(12, Program.Main.txtBody.SelectionStart)
            Program.Main.cmdFindNext.PerformClick()
            Assert.Equal("The storm broke over the town.", Program.Main.txtBody.Text.TrimEnd)
            Assert.Equal("The", Program.Main.txtBody.SelectedText)
            ' Find previous goes back across scenes to the earlier match in Arrival.
            Program.Main.mnuFindPrev.PerformClick()
            Assert.Equal("Tom came to the harbour at dusk.", Program.Main.txtBody.Text.TrimEnd)
            ' The "@Regex " prefix makes the rest a regular expression. Here h\w+r backtracks to
            ' match the whole word "harbour".
            Find.cmbFind.Text = "@Regex h\w+r"
            Find.cmdFindNext.PerformClick()
            ProgramWindow.Wait(100)
            Assert.Equal("harbour", Program.Main.txtBody.SelectedText)
            Find.cmbFind.Text = "volcano"
            Find.cmdFindNext.PerformClick()
            ProgramWindow.Wait(100)
            ' A term found nowhere gives the end-of-search message instead of a selection.
            Assert.Contains(Program.Messages, Function(m) m.Contains("No more matches"))
        End Using
    End Sub

    <Fact>
    Public Sub PredefinedDoubledAndProblemWordSearchesAndTheReplacement()
        Dim ProjectFile As String = MakeNovel()
        ' The second argument supplies the problem word quay and its replacement pier as setting
        ' lines.
        Using Program As New ProgramWindow(ProjectFile, "BadWord1=quay" & vbCrLf & "BadWordReplacement1=pier")
            Dim Escape As clsScene = SceneNamed(Program, "Escape")
            ' The scene text is set directly, so the searches below work on this sentence.
            Escape.TextRTF = SceneRTF("Then he turned to the quay and and ran.")
            Program.Main.mnuFindTurned.PerformClick()
            ' The selection includes the space before the word.
            Assert.Equal(" turned", Program.Main.txtBody.SelectedText)
            Program.Main.DuplicateWordsToolStripMenuItem.PerformClick()
            Assert.Equal("and and", Program.Main.txtBody.SelectedText)
            ' F5 after a search that was not a problem-word search asks for one.
            Raise(Program.Main, "OnKeyDown", New KeyEventArgs(Keys.F5))
            Assert.Contains(Program.Messages, Function(m) m.Contains("run a problem word search"))
            ' Each problem word gets its own menu entry, whose text is built from the word.
            Dim Search As ToolStripItem = Program.Main.mnuUD.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "Search for 'quay'")
            Search.PerformClick()
            Assert.Equal("quay", Program.Main.txtBody.SelectedText)
            Raise(Program.Main, "OnKeyDown", New KeyEventArgs(Keys.F5))
            Assert.Equal("Then he turned to the pier and and ran.", Plain(Escape))
            Assert.Equal("Then he turned to the pier and and ran.", SavedText(ProjectFile, Escape))
        End Using
    End Sub

    <Fact>
    Public Sub ProblemWordsAreEditedIntoTheSettingsAndTheMenu()
        Using Program As New ProgramWindow(MakeNovel())
            Program.Answer(Of yWriter6.frmProblemWords)(Sub(f)
                                                            ' The spaces around the word are trimmed before it
                                                            ' is stored as BadWord1.
                                                            f.grdWords.Rows(0).Cells(0).Value = " suddenly "
                                                            f.grdWords.Rows(0).Cells(1).Value = "then"
                                                            ProgramWindow.Press(f, "OK")
                                                        End Sub)
            Program.Main.mnuUD.DropDownItems(0).PerformClick()
            Assert.Equal("suddenly", SJVars.clsShared.cSettings.sGet("BadWord1", ""))
            ' The replacement also reaches the ini file in the program's data folder.
            Assert.Contains("BadWordReplacement1=then", File.ReadAllText(Path.Combine(Program.DataPath, "yWriter6.ini")))
            Assert.Contains(Program.Main.mnuUD.DropDownItems.Cast(Of ToolStripItem), Function(i) i.Text = "Search for 'suddenly'")
        End Using
    End Sub

    <Fact>
    Public Sub GlobalReplaceChangesEveryUnlockedSceneAndRefusesWhileOneIsOpen()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' Once the project is saved, no scene file waits to be written but what the replace changes.
            ChapterSceneJobTests.Choose(Program, Program.Main.mnuSaveProj)
            Program.Answer(Of yWriter6.frmGlobalReplace)(Sub(f)
                                                             f.txtLookfor.Text = "the"
                                                             f.txtReplaceWith.Text = "a"
                                                             ' The click is posted with BeginInvoke, so it runs
                                                             ' from the dialog's own message loop once the dialog
                                                             ' is shown, not inside this handler.
                                                             f.BeginInvoke(Sub() f.cmdOK.PerformClick())
                                                         End Sub)
            ChapterSceneJobTests.Choose(Program, Program.Main.mnuGlobalReplace)
            ProgramWindow.Wait(100)
            Dim Storm As clsScene = SceneNamed(Program, "Storm")
            ' Only the lowercase "the" is replaced, so "The" at the start of Storm stays.
            Assert.Equal("The storm broke over a town.", Plain(Storm))
            Assert.Equal("The storm broke over a town.", SavedText(ProjectFile, Storm))
            ' The 4 occurrences are one in Arrival's "to the harbour", one in Storm's "over the
            ' town", and two in Escape's "down the quay with the lantern".
            Assert.Contains(Program.Messages, Function(m) m.Contains("Replaced 4 occurrences"))
            OpenEditor(Program, "Arrival")
            Program.Answer(Of yWriter6.frmGlobalReplace)(Sub(f)
                                                             f.txtLookfor.Text = "a"
                                                             ' OK is refused while a scene is open, so Exit is
                                                             ' posted as well to close the dialog.
                                                             f.BeginInvoke(Sub()
                                                                               f.cmdOK.PerformClick()
                                                                               f.cmdExit.PerformClick()
                                                                           End Sub)
                                                         End Sub)
            Program.Main.mnuGlobalReplace.PerformClick()
            ProgramWindow.Wait(100)
            Assert.Contains(Program.Messages, Function(m) m.Contains("Global search/replace cancelled"))
            Assert.Equal("The storm broke over a town.", Plain(Storm))
        End Using
    End Sub
    <Fact>
    Public Sub SaveWritesTheSceneAndKeepsTheEditorOpen()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Editor = OpenEditor(Program, "Arrival")
            Dim Arrival As clsScene = SceneNamed(Program, "Arrival")
            ' An accented letter, braces and a backslash are characters RTF must escape, so this
            ' checks that they survive the save.
            Editor.txtMain.Text = "Tom came to the café {at} C:\dawn."
            Editor.txtTitle.Text = "Dawn"
            Editor.mnuSave.PerformClick()
            Assert.Equal("Tom came to the café {at} C:\dawn.", SavedText(ProjectFile, Arrival))
            Assert.Equal("Dawn", Arrival.Title)
            ' Counting "Tom came to the café {at} C:\dawn." by its spaces gives 7 words.
            Assert.Equal(7, Arrival.Wordcount)
            Assert.True(Editor.Visible)
            Assert.True(Arrival.Locked)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAndExitClosesTheEditorAndSavesTheProject()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Editor = OpenEditor(Program, "Storm")
            ' Curly quotes, an ellipsis and a dash check that characters outside ASCII survive the
            ' save and show up in the main window.
            Dim Said As String = ChrW(&H201C) & "The storm passed," & ChrW(&H201D) & " she said… — then silence."
            Editor.txtMain.Text = Said
            Editor.txtDesc.Text = "Calm again."
            Editor.mnuSaveAndExit.PerformClick()
            ProgramWindow.Wait(200)
            Dim Storm As clsScene = SceneNamed(Program, "Storm")
            Assert.False(Editor.Visible)
            ' Closing the editor unlocks the scene.
            Assert.False(Storm.Locked)
            Assert.Equal(Said, SavedText(ProjectFile, Storm))
            Assert.Equal(Said, Program.Main.txtBody.Text.TrimEnd)
            Assert.Equal("Calm again.", Storm.DescText)
            Program.Main.mnuSaveProj.PerformClick()
            Assert.Contains("Calm again.", File.ReadAllText(ProjectFile))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingAChangedSceneAsksAndANoKeepsTheSavedText()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Editor = OpenEditor(Program, "Storm")
            Editor.txtMain.Text = "Nothing happened."
            ' The prepared answer "No" discards the edit, so the file keeps the text it had
            ' before.
            Program.AnswerMessage("File has been changed. Save it?", "No")
            Editor.mnuExit.PerformClick()
            ProgramWindow.Wait(200)
            Dim Storm As clsScene = SceneNamed(Program, "Storm")
            Assert.False(Editor.Visible)
            Assert.False(Storm.Locked)
            Assert.Equal("The storm broke over the town.", SavedText(ProjectFile, Storm))
            ' A changed description alone also counts as a change.
            Editor = OpenEditor(Program, "Storm")
            Editor.txtDesc.Text = "Rain."
            Program.AnswerMessage("File has been changed. Save it?", "Yes")
            ' Closing the form directly asks the same question as the Exit menu.
            Editor.Close()
            ProgramWindow.Wait(200)
            Assert.False(Editor.Visible)
            Assert.Equal("Rain.", Storm.DescText)
        End Using
    End Sub

    <Fact>
    Public Sub NextAndPreviousSaveAndMoveAcrossScenesAndChapters()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Editor = OpenEditor(Program, "Arrival")
            Editor.txtMain.Text = "Tom arrived."
            ' Next saves the current scene before moving on.
            Click(Editor.cmdNext)
            ProgramWindow.Wait(300)
            Assert.Equal("Tom arrived.", SavedText(ProjectFile, SceneNamed(Program, "Arrival")))
            ' Single shows that moving to another scene leaves exactly one visible editor instead
            ' of opening a second one.
            Dim Shown = Function() Application.OpenForms.OfType(Of yWriter6.frmEditor).Single(Function(f) f.Visible)
            Assert.Equal("Storm", Shown().txtTitle.Text)
            Click(Shown().cmdNext)
            ProgramWindow.Wait(300)
            ' From Storm, Next reaches Escape, which lies in the following chapter.
            Assert.Equal("Escape", Shown().txtTitle.Text)
            Click(Shown().cmdPrev)
            ProgramWindow.Wait(300)
            Assert.Equal("Storm", Shown().txtTitle.Text)
            ' The scene on show stays locked, and the one left behind is unlocked.
            Assert.True(SceneNamed(Program, "Storm").Locked)
            Assert.False(SceneNamed(Program, "Escape").Locked)
        End Using
    End Sub

    <Fact>
    Public Sub SplitMakesAScenePerMarkerInOrderAfterTheOriginal()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Editor = OpenEditor(Program, "Arrival")
            ' Two "***" lines split the text into three parts.
            Editor.txtMain.Text = "One." & vbLf & "***" & vbLf & "Two." & vbLf & "***" & vbLf & "Three."
            Program.AnswerMessage("split this scene on '***'", "Yes")
            Editor.mnuSplitScene1.PerformClick()
            ProgramWindow.Wait(200)
            Editor.mnuSave.PerformClick()
            Dim Arrival As clsScene = SceneNamed(Program, "Arrival")
            Dim Chapter As clsChapter = Program.Project.ChapterByID(Arrival.BelongsToChID)
            Dim Texts = Enumerable.Range(1, Chapter.SceneCount).Select(Function(i) Plain(Program.Project.SceneByID(Chapter.SceneIDByIndex(i))).Trim).ToArray
            ' The original keeps the first part. The new scenes follow it in order, before Storm,
            ' which was next in the chapter.
            Assert.Equal({"One.", "Two.", "Three.", "The storm broke over the town."}, Texts)
            Assert.Equal("Two.", SavedText(ProjectFile, Program.Project.SceneByID(Chapter.SceneIDByIndex(2))).Trim)
            Assert.Equal("One.", SavedText(ProjectFile, Arrival))
            Editor.mnuSplitScene2.PerformClick()
            ' A text with no # lines gives a message instead of a split.
            Assert.Contains(Program.Messages, Function(m) m.Contains("can't see any # separators"))
            Program.AnswerMessage("split this scene on", "Cancel")
            Editor.mnuSplitSceneCustom.PerformClick()
            ' Cancelling the custom separator prompt leaves the chapter at four scenes.
            Assert.Equal(4, Chapter.SceneCount)
        End Using
    End Sub

    <Fact>
    Public Sub ReverseViewAndReaderFormatAreWrittenAndOpened()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Editor = OpenEditor(Program, "Arrival")
            ProgramWindow.ShellOpened()
            Editor.txtMain.Text = "Tom came to the harbour at dusk."
            Editor.ViewInReverseOrderToolStripMenuItem.PerformClick()
            Dim Reversed As String = ProgramWindow.ShellOpened().Single
            ' The viewer file lists the words in reverse order. Each word keeps its own
            ' punctuation, so "dusk." comes first.
            Assert.StartsWith("dusk. at harbour the to came Tom ", File.ReadAllText(Reversed))
            Editor.mnuyBook.PerformClick()
            ' The reader file is written beside the project file and named from the editor's scene
            ' ID.
            Dim Reader As String = Path.Combine(Path.GetDirectoryName(ProjectFile), "ybook_temp_" & Editor.ID & ".ybhtm")
            Assert.Equal({Reader}, ProgramWindow.ShellOpened())
            Assert.Contains("Tom came to the harbour at dusk.", File.ReadAllText(Reader))
        End Using
    End Sub

    <Fact>
    Public Sub ScenePictureIsCopiedIntoTheProjectAndCleared()
        Dim ProjectFile As String = MakeNovel()
        Dim Picture As String = Path.Combine(NewFolder(), "boat.png")
        Using Image As New Drawing.Bitmap(4, 4)
            Image.Save(Picture, Drawing.Imaging.ImageFormat.Png)
        End Using
        Using Program As New ProgramWindow(ProjectFile)
            Dim Editor = OpenEditor(Program, "Arrival")
            ' Answering the file dialog with Nothing stands for Cancel, so the image name stays
            ' empty.
            Program.AnswerFile(Nothing)
            Click(Editor.cmdSelectImage)
            Assert.Equal("", Editor.txtImageFile.Text)
            Program.AnswerFile(Picture)
            Click(Editor.cmdSelectImage)
            Assert.Equal("boat.png", Editor.txtImageFile.Text)
            ' Only the file name is kept in the scene. The picture itself is copied into the
            ' project's images folder.
            Assert.True(File.Exists(Path.Combine(Program.Project.ImagesFolder, "boat.png")))
            Editor.mnuSave.PerformClick()
            Assert.Equal("boat.png", SceneNamed(Program, "Arrival").ImageFile)
            Click(Editor.cmdClear)
            Editor.mnuSave.PerformClick()
            Assert.Equal("", SceneNamed(Program, "Arrival").ImageFile)
        End Using
    End Sub
    <Fact>
    Public Sub UndoAndRedoStepThroughTheSnapshots()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor = OpenEditor(Program, "Arrival")
            Editor.txtMain.Text = "Version one."
            Editor.txtMain.Text = "Version two, a good deal longer than the first one was."
            Editor.UndoCtrlZToolStripMenuItem.PerformClick()
            ' The menu item and the Ctrl+Z key-up both step back through the same history, and
            ' together they land on the first version.
            Raise(Editor.txtMain, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.Z))
            Assert.Equal("Version one.", Editor.txtMain.Text.TrimEnd)
            Editor.RedoCtrlYToolStripMenuItem.PerformClick()
            Editor.RedoCtrlYToolStripMenuItem.PerformClick()
            Assert.Equal("Version two, a good deal longer than the first one was.", Editor.txtMain.Text.TrimEnd)
            ' Nothing further to redo: the text stays.
            Raise(Editor.txtMain, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.Y))
            Assert.Equal("Version two, a good deal longer than the first one was.", Editor.txtMain.Text.TrimEnd)
            ' With the right Ctrl key left for DBCS entry, Ctrl+Z still undoes.
            Editor.UseRightctrlForDBCSEntryToolStripMenuItem.PerformClick()
            Raise(Editor.txtMain, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.Z))
            Raise(Editor.txtMain, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.Z))
            Assert.Equal("Version one.", Editor.txtMain.Text.TrimEnd)
        End Using
    End Sub

    <Fact>
    Public Sub CopyCutAndPasteKeepTheTextThroughTheClipboard()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor = OpenEditor(Program, "Arrival")
            Editor.txtMain.Text = "Tom came to the harbour at dusk."
            Editor.txtMain.Select(0, 4)
            Editor.tsbCopy.PerformClick()
            ' Copy puts RTF markup into the clipboard's text.
            Assert.Contains("\rtf", Clipboard.GetText)
            Editor.txtMain.Select(Editor.txtMain.TextLength, 0)
            Editor.tsbPaste.PerformClick()
            ' Pasting at the end appends the copied "Tom" without a line break.
            Assert.Equal("Tom came to the harbour at dusk.Tom", Editor.txtMain.Text.TrimEnd)
            ' Characters 9 to 11 of the sentence are "to ", which Cut puts on the clipboard as
            ' plain text.
            Editor.txtMain.Select(9, 3)
            Editor.ctxCut.PerformClick()
            Assert.Equal("to ", Clipboard.GetText)
            Assert.Equal("Tom came the harbour at dusk.Tom", Editor.txtMain.Text.TrimEnd)
            Editor.txtMain.Select(0, 0)
            Editor.mnuBarPaste.PerformClick()
            Assert.Equal("to Tom came the harbour at dusk.Tom", Editor.txtMain.Text.TrimEnd)
        End Using
    End Sub

    <Fact>
    Public Sub FindAndReplaceInTheScene()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor = OpenEditor(Program, "Escape")
            Editor.mnuFind.PerformClick()
            Dim Find As Lorbeto.frmFind = FindWindow()
            Find.cmbFind.Text = "the"
            Find.cmdFindNext.PerformClick()
            ' In "Ann ran down the quay with the lantern." the two matches of "the" start at 13
            ' and 27.
            Assert.Equal(13, Editor.txtMain.SelectionStart)
            Find.cmdFindNext.PerformClick()
            Assert.Equal(27, Editor.txtMain.SelectionStart)
            ' The third search finds nothing further. Answering No to the wrap prompt keeps the
            ' search from restarting at the top.
            Program.AnswerMessage("Start at top?", "No")
            Find.cmdFindNext.PerformClick()
            ProgramWindow.Wait(200)
            Assert.Contains(Program.Messages, Function(m) m.Contains("Search string not found. Start at top?"))
            Find.Close()
            Editor.mnuReplace.PerformClick()
            Find = FindWindow()
            Find.cmbFind.Text = "the"
            Find.cmbReplace.Text = "a"
            Find.cmdReplaceAll.PerformClick()
            Assert.Equal("Ann ran down a quay with a lantern.", Editor.txtMain.Text.TrimEnd)
        End Using
    End Sub

    <Fact>
    Public Sub FormattingButtonsMarkTheSelectionAndTheSaveKeepsIt()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Editor = OpenEditor(Program, "Arrival")
            Editor.txtMain.Text = "Tom came to the harbour at dusk."
            ' Characters 16 to 22 are "harbour".
            Editor.txtMain.Select(16, 7)
            Editor.tsbBold.PerformClick()
            Editor.tsbItalic.PerformClick()
            Editor.tsbUnderline.PerformClick()
            Editor.tssStrikeThru.PerformClick()
            Assert.Equal(Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic Or Drawing.FontStyle.Underline Or Drawing.FontStyle.Strikeout, Editor.txtMain.SelectionFont.Style)
            Editor.mnuSave.PerformClick()
            ' The saved RTF, read back as markup, wraps the word in all four tags in this order.
            Assert.StartsWith("Tom came to the [b][i][u][s]harbour[/s][/u][/i][/b] at dusk.", Reader.RTFToMarkup(SavedRTF(ProjectFile, SceneNamed(Program, "Arrival"))))
            Editor.tssClearSelectedFormatting.PerformClick()
            Editor.txtMain.Select(16, 7)
            Assert.Equal(Drawing.FontStyle.Regular, Editor.txtMain.SelectionFont.Style)
            Editor.txtMain.Select(24, 7)
            Editor.cmdComment.PerformClick()
            Assert.Equal("Tom came to the harbour /* at dusk */.", Editor.txtMain.Text.TrimEnd)
        End Using
    End Sub

    <Fact>
    Public Sub FontSizeAlignmentAndHighlightOfTheSelection()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor = OpenEditor(Program, "Arrival")
            ' The font list is filled a second after the window opens.
            ProgramWindow.Wait(1200)
            Editor.txtMain.Select(0, 3)
            ' Any font other than the selection's current one is picked, so the change to it can
            ' be seen.
            Dim Other As String = Editor.cmbFont.Items.Cast(Of Object).Select(Function(f) CStr(f)).First(Function(f) f <> Editor.txtMain.SelectionFont.Name)
            Editor.cmbFont.SelectedItem = Other
            Editor.cmbFontSize.SelectedItem = 20
            Assert.Equal(Other, Editor.txtMain.SelectionFont.Name)
            Assert.Equal(20.0F, Editor.txtMain.SelectionFont.Size)
            Editor.tsbAlignCentre.PerformClick()
            Assert.Equal(HorizontalAlignment.Center, Editor.txtMain.SelectionAlignment)
            Editor.tsbAlignRight.PerformClick()
            Assert.Equal(HorizontalAlignment.Right, Editor.txtMain.SelectionAlignment)
            Editor.tsbLeftAlign.PerformClick()
            Assert.Equal(HorizontalAlignment.Left, Editor.txtMain.SelectionAlignment)
            Editor.tsmHighlight.DropDownItems(0).PerformClick()
            ' The first highlight entry colours the selection yellow. The colours are compared as
            ' ARGB values.
            Assert.Equal(Drawing.Color.Yellow.ToArgb, Editor.txtMain.SelectionBackColor.ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub SelectionIsCutIntoTitleOrDescriptionAndALinkIsInserted()
        Dim Linked As String = Path.Combine(NewFolder(), "map of town.txt")
        File.WriteAllText(Linked, "map")
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor = OpenEditor(Program, "Arrival")
            Editor.txtMain.Text = "At dusk" & vbLf & "Tom came to the harbour."
            Editor.txtMain.Select(0, 7)
            ' Cutting as title removes "At dusk" and leaves the line break at position 0. That is
            ' why "Tom came" then starts at position 1.
            Editor.ctxCutAsTitle.PerformClick()
            Assert.Equal("At dusk", Editor.txtTitle.Text)
            Editor.txtMain.Select(1, 8)
            Editor.ctxCutAsDesc.PerformClick()
            Assert.Equal("Tom came", Editor.txtDesc.Text)
            Assert.Equal(vbLf & " to the harbour.", Editor.txtMain.Text.TrimEnd)
            Editor.txtMain.Select(0, 0)
            Program.AnswerFile(Nothing)
            ' A cancelled file dialog inserts no link.
            Editor.InsertLinkToolStripMenuItem.PerformClick()
            Program.AnswerFile(Linked)
            Editor.InsertLinkToolStripMenuItem.PerformClick()
            ' The link is inserted at the caret with spaces written as %20, followed by the line
            ' break that was already there.
            Assert.StartsWith("File:///" & Linked.Replace(" ", "%20") & vbLf, Editor.txtMain.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickOnAKnownNameOpensItsRecord()
        ' These two settings switch on character and item highlighting, which double-click opening
        ' relies on.
        Using Program As New ProgramWindow(MakeNovel(), "HighlightChar=True" & vbCrLf & "HighlightItems=True")
            Dim Editor = OpenEditor(Program, "Escape")
            Dim Opened As New List(Of String)
            Program.Answer(Of yWriter6.frmEditCharacter)(Sub(f)
                                                             Opened.Add(f.txtShortName.Text)
                                                             ProgramWindow.Press(f, "Cancel")
                                                         End Sub)
            ' "Ann" is a known character, so double-clicking it opens her record.
            Editor.txtMain.Select(0, 3)
            Raise(Editor.txtMain, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal({"Ann"}, Opened)
            Editor.txtMain.Select(4, 3)
            ' "ran" matches no record, so no character or item window opens.
            Raise(Editor.txtMain, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal({"Ann"}, Opened)
            Assert.False(Application.OpenForms.OfType(Of yWriter6.frmEditItem).Any(Function(f) f.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub FullScreenMarginsAndTiledWindows()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor = OpenEditor(Program, "Arrival")
            Editor.FullScreenEditorToolStripMenu.PerformClick()
            Assert.Equal(FormBorderStyle.None, Editor.FormBorderStyle)
            Assert.True(Editor.TopMost)
            Assert.False(Editor.StatusStrip1.Visible)
            ' Escape leaves full screen and brings back the border and the status bar.
            Raise(Editor, "OnKeyUp", New KeyEventArgs(Keys.Escape))
            Assert.Equal(FormBorderStyle.Sizable, Editor.FormBorderStyle)
            Assert.True(Editor.StatusStrip1.Visible)
            Editor.FullScreenEditorWithMarginsToolStripMenuItem.PerformClick()
            ' Margin mode adds four visible margin panels that are not docked to fill. They share
            ' the editor's ctxRC menu.
            Assert.Equal(4, Editor.Controls.OfType(Of Panel).Count(Function(p) p.Visible AndAlso p.Dock <> DockStyle.Fill AndAlso p.ContextMenuStrip Is Editor.ctxRC))
            Editor.FullScreenEditorWithMarginsToolStripMenuItem.PerformClick()
            Assert.Equal(FormWindowState.Normal, Editor.WindowState)
            Dim Second = OpenEditor(Program, "Escape")
            ' Tiling checks the menu item in every open editor and places the windows so they do
            ' not overlap.
            Editor.TiledEditorWindowsToolStripMenuItem.PerformClick()
            ProgramWindow.Wait(200)
            Assert.True(Editor.TiledEditorWindowsToolStripMenuItem.Checked AndAlso Second.TiledEditorWindowsToolStripMenuItem.Checked)
            Assert.False(Editor.Bounds.IntersectsWith(Second.Bounds))
        End Using
    End Sub

    <Fact>
    Public Sub SceneDetailsTimeAndExportConditionsAreSaved()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor = OpenEditor(Program, "Arrival")
            Editor.cmbStatus.SelectedIndex = 2
            Editor.cmbField0.SelectedIndex = 6
            Editor.optReaction.Checked = True
            Editor.txtTags.Text = "night;sea"
            Editor.optConditions.Checked = True
            Editor.chkWhenHTML.Checked = True
            Editor.txtDay.Text = "3"
            Editor.cmbHour.SelectedIndex = 14
            Editor.cmbMinute.SelectedIndex = 30
            Editor.cmbLastsHours.SelectedIndex = 2
            Editor.mnuSave.PerformClick()
            Dim Arrival As clsScene = SceneNamed(Program, "Arrival")
            ' Status and Field(1) store the list index plus one: index 2 gives 3, and index 6
            ' gives 7. Hour, minute and duration store the index itself.
            Assert.Equal({3, 7, 3, 14, 30, 2}, {Arrival.Status, Arrival.Field(1), Arrival.Day_Renamed, Arrival.Hour_Renamed, Arrival.Minute_Renamed, Arrival.LastsHours})
            ' Choosing conditional export with only the HTML box ticked leaves text export off.
            Assert.True(Arrival.ReactionScene AndAlso Arrival.ExportCondSpecific AndAlso Arrival.ExportWhenHTML AndAlso Not Arrival.ExportWhenText)
            Assert.Equal("night;sea", Arrival.Tags)
            Assert.False(Arrival.SpecificDateMode)
            Click(Editor.cmdSwitchDateMode1)
            Program.Answer(Of SJVars.frmDateTime)(Sub(f)
                                                      f.Controls.OfType(Of DateTimePicker).Single.Value = New Date(1851, 3, 9)
                                                      ProgramWindow.Press(f, "OK")
                                                  End Sub)
            ' Clicking the date label opens the date dialog that the handler above fills in.
            Raise(Editor.lblSpecificDate, "OnClick", EventArgs.Empty)
            Editor.mnuSave.PerformClick()
            Assert.True(Arrival.SpecificDateMode)
            Assert.Equal(New Date(1851, 3, 9), Arrival.SpecificDateTime.Date)
        End Using
    End Sub

    <Fact>
    Public Sub TimedAutobackupWritesSequentialCopiesOfChangedText()
        Using Program As New ProgramWindow(MakeNovel(), "SequentialFrequency=2")
            Dim Editor = OpenEditor(Program, "Arrival")
            Editor.txtMain.Text = "First draft."
            ' The first timed backup comes five seconds after the scene is opened.
            ProgramWindow.Wait(5500)
            ' Timed scene copies go into one zip in today's backup folder, and each entry holds
            ' one copy.
            Dim Zip As String = Path.Combine(Program.Project.TodaysBackupFolder, "SequentialSceneBackups.zip")
            Dim Entries = Function() As String()
                              Using Archive = IO.Compression.ZipFile.OpenRead(Zip)
                                  Return Archive.Entries.Select(Function(e) New StreamReader(e.Open).ReadToEnd).ToArray
                              End Using
                          End Function
            Assert.Single(Entries())
            Assert.Contains("First draft.", Entries()(0))
            ' Unchanged text is not copied again; of the changed texts, every second one is.
            Editor.mnuSave.PerformClick()
            Editor.txtMain.Text = "Second draft."
            Editor.mnuSave.PerformClick()
            Assert.Single(Entries())
            ' After this pause the third changed text is the second one since the last copy, so it
            ' is added to the zip.
            ProgramWindow.Wait(1100)
            Editor.txtMain.Text = "Third draft."
            Editor.mnuSave.PerformClick()
            Assert.Equal(2, Entries().Length)
            Assert.Contains(Entries(), Function(e) e.Contains("Third draft."))
        End Using
    End Sub
End Class
