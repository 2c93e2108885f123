Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports yW5Lib

' Chapters and scenes in the main window.
Public Class ChapterSceneJobTests

    ''' <summary>Selects the chapters with these titles in the chapter list, the first focused.</summary>
    Private Shared Sub SelectChapters(ByVal Program As ProgramWindow, ByVal ParamArray Titles() As String)
        ' Each title is matched to the ID of the first chapter with exactly that title, and First
        ' throws if no chapter has it. The order of Titles decides which row SelectRows focuses.
        SelectRows(Program.Main.ListChapters, Titles.Select(Function(t) Program.Project.Chapters.Cast(Of clsChapter).First(Function(c) c.Title = t).ID))
    End Sub

    ''' <summary>Shows the chapter of these scenes and selects them in the scene list, the first focused.</summary>
    Private Shared Sub SelectScenes(ByVal Program As ProgramWindow, ByVal ParamArray Titles() As String)
        ' ToList resolves each title once through SceneNamed, so Scenes(0) can be indexed and the
        ' list can be walked again for the IDs.
        Dim Scenes = Titles.Select(Function(t) SceneNamed(Program.Project, t)).ToList
        ' Only the chapter of the first named scene is selected. So every title passed should
        ' belong to that chapter, or SelectRows will not find its row in ListScenes and First will
        ' throw.
        SelectRows(Program.Main.ListChapters, {Scenes(0).BelongsToChID})
        SelectRows(Program.Main.ListScenes, Scenes.Select(Function(s) s.ID))
    End Sub

    ''' <summary>
    ''' Picks list rows by the ID held in each row's Tag, focuses the row of the first ID and
    ''' selects them all. An empty IDs sequence makes Rows(0) throw, and an ID with no row makes
    ''' First throw.
    ''' </summary>
    Private Shared Sub SelectRows(ByVal List As ListView, ByVal IDs As IEnumerable(Of Integer))
        ' Clearing first means a selection left by an earlier step cannot stay selected beside the
        ' new one.
        List.SelectedItems.Clear()
        ' ToList matters: without it the query would run once for FocusedItem and again for the
        ' loop.
        Dim Rows = IDs.Select(Function(id) List.Items.Cast(Of ListViewItem).First(Function(i) CInt(i.Tag) = id)).ToList
        List.FocusedItem = Rows(0)
        For Each Row As ListViewItem In Rows
            Row.Selected = True
        Next
        ' The wait comes after the selection so the window can react to it before the caller's
        ' next step. SelectScenes needs this so the scene list is filled for the chapter before
        ' its scene rows are looked up.
        ProgramWindow.Wait(200)
    End Sub

    ''' <summary>
    ''' Returns the first scene whose title matches exactly, searching the project's whole Scenes
    ''' collection, not one chapter. No match throws InvalidOperationException.
    ''' </summary>
    Private Shared Function SceneNamed(ByVal Project As clsProject, ByVal Title As String) As clsScene
        Return Project.Scenes.Cast(Of clsScene).First(Function(s) s.Title = Title)
    End Function

    ''' <summary>
    ''' The titles keep the order of the Chapters collection, which the tests compare against
    ''' ordered arrays to check moves, removals and renumbering.
    ''' </summary>
    Private Shared Function ChapterTitles(ByVal Project As clsProject) As String()
        Return Project.Chapters.Cast(Of clsChapter).Select(Function(c) c.Title).ToArray
    End Function

    ''' <summary>Titles of the chapter's scenes, in order.</summary>
    Private Shared Function SceneTitles(ByVal Project As clsProject, ByVal ChapterTitle As String) As String()
        ' First throws if no chapter has this title, so a test fails here when a chapter was
        ' renamed or removed.
        Dim Chapter As clsChapter = Project.Chapters.Cast(Of clsChapter).First(Function(c) c.Title = ChapterTitle)
        ' SceneIDByIndex is used 1-based: Range(1, SceneCount) yields 1, 2 and 3 for a chapter of
        ' three scenes. The result follows the chapter's own scene order, not the order of
        ' Project.Scenes, which is what move and insert tests need.
        Return Enumerable.Range(1, Chapter.SceneCount).Select(Function(i) Project.SceneByID(Chapter.SceneIDByIndex(i)).Title).ToArray
    End Function

    ''' <summary>Saves the project from the Project menu and reads its file back.</summary>
    Private Shared Function SavedProject(ByVal Program As ProgramWindow) As clsProject
        ' Saving through the menu runs the same path a user triggers. The wait gives the save time
        ' to finish before the file is read.
        Program.Main.mnuSaveProj.PerformClick()
        ProgramWindow.Wait(200)
        ' A fresh clsProject is loaded so the assertions check what reached the file, not what is
        ' still held in the running window's project.
        Dim Loaded As New clsProject
        ' Load's result is asserted, so a file that cannot be read fails the test here rather than
        ' in a later, less clear assertion.
        Assert.True(Loaded.Load(Program.Project.FileWithPath, True))
        Return Loaded
    End Function

    ''' <summary>
    ''' Chooses a menu item as a user does: opens its menu (a context menu over its list) and the
    ''' sub-menus down to it, so that their Opening handlers enable what applies, then clicks it.
    ''' </summary>
    Friend Shared Sub Choose(ByVal Program As ProgramWindow, ByVal Item As ToolStripItem)
        ' Walks the OwnerItem chain up from the item. Insert(0) puts the top-level menu first; for
        ' example, a status entry under a Set Status sub-menu gives Parents = [that sub-menu].
        ' CType throws if an owner item is not a ToolStripMenuItem.
        Dim Parents As New List(Of ToolStripMenuItem)
        Dim Parent As ToolStripItem = Item.OwnerItem
        Do While Parent IsNot Nothing
            Parents.Insert(0, CType(Parent, ToolStripMenuItem))
            Parent = Parent.OwnerItem
        Loop
        ' The strip that owns the top of the chain (or the item itself when it has no parents) is
        ' checked. When it is a ContextMenuStrip, the menu must be shown over a control; otherwise
        ' Context is Nothing and only drop-downs are opened.
        Dim Context As ContextMenuStrip = TryCast(If(Parents.Count > 0, Parents(0).Owner, Item.Owner), ContextMenuStrip)
        ' The context menu is shown at point (5, 5) over the first control of the main window that
        ' uses it. First throws if no control of the main window has this strip as its
        ' ContextMenuStrip.
        If Context IsNot Nothing Then Context.Show(ProgramWindow.AllControls(Program.Main).First(Function(c) c.ContextMenuStrip Is Context), New Drawing.Point(5, 5))
        ' Drop-downs are opened from the top down, so each level's Opening handler runs before its
        ' child level is shown, as when a user hovers through them.
        For Each Menu As ToolStripMenuItem In Parents
            Menu.ShowDropDown()
        Next
        ' The pause lets the Opening handlers finish enabling items before the click. PerformClick
        ' does nothing on a disabled item.
        ProgramWindow.Wait(50)
        Item.PerformClick()
        ' This wait gives the click's handler time to act before the menus are closed.
        ProgramWindow.Wait(100)
        ' Both the context menu and the top drop-down are closed, so the next Choose starts with
        ' no menu open.
        If Context IsNot Nothing Then Context.Close()
        If Parents.Count > 0 Then Parents(0).HideDropDown()
    End Sub

    <Fact>
    Public Sub NewChapterIsNamedInItsEditor()
        Using Program As New ProgramWindow(MakeNovel())
            ' The answer is set up before the menu click that opens the chapter editor. It fills
            ' in the title and description, then presses OK.
            Program.Answer(Of yWriter6.frmEditChapter)(Sub(f)
                                                           f.txtTitle.Text = "Epilogue"
                                                           f.txtDesc.Text = "After the storm."
                                                           ProgramWindow.Press(f, "OK")
                                                       End Sub)
            Choose(Program, Program.Main.mnuChapterNew)
            Dim Loaded As clsProject = SavedProject(Program)
            ' The new chapter is added after the two chapters MakeNovel's project starts with,
            ' under the title typed into its editor.
            Assert.Equal({"Chapter 1", "Chapter 2", "Epilogue"}, ChapterTitles(Loaded))
            Assert.Equal("After the storm.", Loaded.Chapters.Cast(Of clsChapter).Last.DescText)
            ' The row count checks the window's list as well as the saved file.
            Assert.Equal(3, Program.Main.ListChapters.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ManyChaptersCarryOnTheNumbering()
        Using Program As New ProgramWindow(MakeNovel())
            ' With two chapters present, a reply of 3 adds Chapter 3 to Chapter 5, so numbering
            ' carries on from the existing count, and SortOrder runs 1 to 5.
            Program.AnswerMessage("How many chapters", "OK", Input:="3")
            Choose(Program, Program.Main.mnuChapterMultiNew)
            Assert.Equal({"Chapter 1", "Chapter 2", "Chapter 3", "Chapter 4", "Chapter 5"}, ChapterTitles(SavedProject(Program)))
            Assert.Equal(5, Program.Main.ListChapters.Items.Count)
            Assert.Equal({1, 2, 3, 4, 5}, Program.Project.Chapters.Cast(Of clsChapter).Select(Function(c) c.SortOrder))
            ' More than 100 is refused; a reply that is no number adds none.
            Program.AnswerMessage("How many chapters", "OK", Input:="101")
            Choose(Program, Program.Main.mnuChapterMultiNew)
            Assert.Contains(Program.Messages, Function(m) m.Contains("100 chapters or less"))
            Program.AnswerMessage("How many chapters", "OK", Input:="many")
            Choose(Program, Program.Main.mnuChapterMultiNew)
            ' Five chapters after both failing replies show that neither the refused count nor the
            ' non-number added any.
            Assert.Equal(5, Program.Project.ChapterCount)
        End Using
    End Sub

    ''' <summary>
    ''' Answers dialogs of type T in turn, each the newest one open, which may open over one that is
    ''' still open (as a chapter editor's Previous and Next do); each act runs outside the timer's
    ''' tick, so that the dialog it opens is answered too.
    ''' </summary>
    Private Shared Sub AnswerInTurn(Of T As Form)(ByVal ParamArray Acts() As Action(Of T))
        ' Answered holds each dialog already handed an act, compared by reference. Its count is
        ' also the index of the next act, so acts are used strictly in order.
        Dim Answered As New List(Of Form)
        ' The Timer is the Windows Forms one, so its ticks run on the UI thread and keep coming
        ' while a modal dialog runs its own message loop.
        Dim Ticker As New Timer With {.Interval = 50}
        AddHandler Ticker.Tick, Sub()
                                    ' OpenForms lists forms in the order they were opened, so
                                    ' LastOrDefault takes the newest visible dialog of type T that
                                    ' has not yet been answered.
                                    Dim f As T = Application.OpenForms.OfType(Of T).LastOrDefault(Function(x) x.Visible AndAlso Not Answered.Contains(x))
                                    If f Is Nothing Then Return
                                    ' The act is taken before the dialog is added, because the
                                    ' count before the add is its index. With three acts, the
                                    ' turns are 0, 1 and 2.
                                    Dim Act As Action(Of T) = Acts(Answered.Count)
                                    Answered.Add(f)
                                    ' The timer stops as soon as the last act is handed out. Any
                                    ' further dialog of type T that opens after that is left for
                                    ' the test to answer or close.
                                    If Answered.Count = Acts.Length Then Ticker.Stop()
                                    f.BeginInvoke(Sub() Act(f))
                                End Sub
        Ticker.Start()
    End Sub

    <Fact>
    Public Sub ChapterEditorSavesAndStepsToTheNextAndRoundToTheFirst()
        Using Program As New ProgramWindow(MakeNovel())
            SelectChapters(Program, "Chapter 1")
            ' The turns trace the editor's cycle. The editor for Chapter 1 gets the title Arrivals
            ' and presses Next. The editor for Chapter 2 gets its notes and presses Next. The
            ' third editor, back on Chapter 1, must show the saved title, and its cancelled edit
            ' must not be kept.
            AnswerInTurn(Of yWriter6.frmEditChapter)(Sub(f)
                                                         f.txtTitle.Text = "Arrivals"
                                                         ProgramWindow.Press(f, "Next >")
                                                     End Sub,
                                                     Sub(f)
                                                         f.txtNotes.Text = "Fast pace."
                                                         ProgramWindow.Press(f, "Next >")
                                                     End Sub,
                                                     Sub(f)
                                                         Assert.Equal("Arrivals", f.txtTitle.Text)
                                                         f.txtTitle.Text = "Not kept"
                                                         ProgramWindow.Press(f, "Cancel")
                                                     End Sub)
            ' The menu is clicked only after AnswerInTurn has started its timer, because this
            ' click opens the first of the editors the timer answers.
            Choose(Program, Program.Main.mnuEditChapter)
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.Equal({"Arrivals", "Chapter 2"}, ChapterTitles(Loaded))
            Assert.Equal("Fast pace.", Loaded.Chapters.Cast(Of clsChapter).Last.Notes)
            ' The new title must appear among the first row's sub-items, which checks that the
            ' list was refreshed as well as the file.
            Assert.Contains(Program.Main.ListChapters.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem), Function(c) c.Text = "Arrivals")
        End Using
    End Sub

    <Fact>
    Public Sub ChapterUsedToggleCarriesItsScenes()
        Using Program As New ProgramWindow(MakeNovel())
            ' Storm is made unused first, so the chapter command meets scenes in both states. The
            ' final check shows it leaves every scene unused rather than flipping Storm back.
            SelectScenes(Program, "Storm")
            Choose(Program, Program.Main.ctxToggleUsed)
            SelectChapters(Program, "Chapter 1", "Chapter 2")
            Choose(Program, Program.Main.mnuMarkChaptersUnused)
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.True(Loaded.Chapters.Cast(Of clsChapter).All(Function(c) c.Unused))
            Assert.True(Loaded.Scenes.Cast(Of clsScene).All(Function(s) s.Unused))
        End Using
    End Sub

    <Fact>
    Public Sub ChapterTypeTogglesBetweenChapterAndOther()
        Using Program As New ProgramWindow(MakeNovel())
            SelectChapters(Program, "Chapter 2")
            ' Two different menu items are used, and each one flips the type of the selected
            ' chapter: first to ChapterNotes, then back to ChapterNormal.
            Choose(Program, Program.Main.ToggleChapterOtherToolStripMenuItem)
            Assert.Equal(ChapterTypes.ChapterNotes, SavedProject(Program).Chapters.Cast(Of clsChapter).Last.Type)
            Choose(Program, Program.Main.ctxChapToggleType)
            Assert.Equal(ChapterTypes.ChapterNormal, SavedProject(Program).Chapters.Cast(Of clsChapter).Last.Type)
        End Using
    End Sub

    <Fact>
    Public Sub ActBoundariesAndMainMatterAreMarkedOnTheSelectedChapter()
        Using Program As New ProgramWindow(MakeNovel())
            ' The chapter IDs are taken before any change, so the saved boundary fields can be
            ' compared with the chapters they were set on.
            Dim IDs() As Integer = Program.Project.Chapters.Cast(Of clsChapter).Select(Function(c) c.ID).ToArray
            SelectChapters(Program, "Chapter 1")
            ' The end of the beginning and the start of the main matter are both marked on Chapter
            ' 1. Both are stored as that chapter's ID in separate fields of the saved project.
            Choose(Program, Program.Main.mnuMarkEndBeginning)
            Choose(Program, Program.Main.MarkAsStartOfMainMatterToolStripMenuItem)
            SelectChapters(Program, "Chapter 2")
            Choose(Program, Program.Main.mnuMarkEndMiddle)
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.Equal(IDs(0), Loaded.EndBeginningChID)
            Assert.Equal(IDs(0), Loaded.EndFrontmatterChID)
            Assert.Equal(IDs(1), Loaded.EndMiddleChID)
        End Using
    End Sub

    <Fact>
    Public Sub RemovedChaptersTakeTheirScenes()
        Using Program As New ProgramWindow(MakeNovel())
            SelectChapters(Program, "Chapter 1")
            ' Answering No to the confirmation must leave both chapters in place.
            Program.AnswerMessage("remove the selected chapter", "No")
            Choose(Program, Program.Main.mnuRemoveChapter)
            Assert.Equal(2, Program.Project.ChapterCount)
            ' The Delete key on the chapter list asks the same.
            Program.AnswerMessage("remove the selected chapter", "No")
            ' OnKeyUp is protected, so it is called through reflection to send the Delete key to
            ' the chapter list as a key release would.
            GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Program.Main.ListChapters, {New KeyEventArgs(Keys.Delete)})
            ' Two matching messages show that the Delete key asked the same question as the menu
            ' item, and No kept the chapters again.
            Assert.Equal(2, Program.Messages.Where(Function(m) m.Contains("remove the selected chapter")).Count)
            ' A third chapter is added directly, so that removing the first two leaves one chapter
            ' to check.
            Program.Project.AddNewChapter()
            SelectChapters(Program, "Chapter 1", "Chapter 2")
            Program.AnswerMessage("remove the selected chapter", "Yes")
            Choose(Program, Program.Main.mnuRemoveChapter)
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.Equal({"Chapter 3"}, ChapterTitles(Loaded))
            ' All three scenes were in Chapters 1 and 2, so removing those chapters leaves the
            ' saved project with no scenes.
            Assert.Equal(0, Loaded.SceneCount)
        End Using
    End Sub

    <Fact>
    Public Sub RenumberingNumbersOnlyChapterTitles()
        Using Program As New ProgramWindow(MakeNovel())
            ' Prologue does not begin with the word chapter. Chapter 7 does, and so does chapter
            ' nine in lower case.
            Program.Project.Chapters.Cast(Of clsChapter).First.Title = "Prologue"
            Program.Project.Chapters.Cast(Of clsChapter).Last.Title = "Chapter 7"
            Program.Project.AddChapter(New clsChapter With {.Title = "chapter nine"})
            Choose(Program, Program.Main.mnuRenumber)
            ' Only the chapter-word titles are renumbered, and they are counted among themselves:
            ' Chapter 7 becomes Chapter 1 and chapter nine becomes Chapter 2, while Prologue is
            ' left as it is.
            Assert.Equal({"Prologue", "Chapter 1", "Chapter 2"}, ChapterTitles(SavedProject(Program)))
        End Using
    End Sub

    <Fact>
    Public Sub CombinedChaptersKeepAllScenesInTheFirst()
        Using Program As New ProgramWindow(MakeNovel())
            ' The second chapter gets a description, to check that it is carried into the chapter
            ' that remains.
            Program.Project.Chapters.Cast(Of clsChapter).Last.DescText = "The chase."
            SelectChapters(Program, "Chapter 1", "Chapter 2")
            Choose(Program, Program.Main.CombineSelectedChaptersToolStripMenuItem)
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.Equal({"Chapter 1"}, ChapterTitles(Loaded))
            Assert.Equal(1, Program.Main.ListChapters.Items.Count)
            ' The first chapter keeps its own scenes and then takes the second chapter's, in
            ' order: Arrival, Storm, Escape.
            Assert.Equal({"Arrival", "Storm", "Escape"}, SceneTitles(Loaded, "Chapter 1"))
            Assert.Contains("The chase.", Loaded.Chapters.Cast(Of clsChapter).First.DescText)
        End Using
    End Sub

    ''' <summary>
    ''' Drops the given chapters or scenes on a row of a window's list, as the drag's DragOver and
    ''' DragDrop do; Flag names the window's field (DraggingChapter, DraggingScene...) that the drag's
    ''' start sets.
    ''' </summary>
    Private Shared Sub Drop(ByVal Window As Form, ByVal Flag As String, ByVal IDs As IEnumerable(Of Integer), ByVal List As ListView, ByVal TargetID As Integer)
        ' Sets the window's private flag as a drag start would. GetField returns Nothing for a
        ' wrong name, and the following SetValue then throws.
        Window.GetType.GetField(Flag, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Window, True)
        Dim Bounds As Drawing.Rectangle = List.Items.Cast(Of ListViewItem).First(Function(i) CInt(i.Tag) = TargetID).Bounds
        ' The drop point is 5 pixels in from the row's left edge, at half its height. It is
        ' converted to screen coordinates because DragEventArgs carries screen X and Y.
        Dim At As Drawing.Point = List.PointToScreen(New Drawing.Point(Bounds.X + 5, Bounds.Y + Bounds.Height \ 2))
        ' The dragged IDs go in as a string array under the string format. A key state of 1 stands
        ' for the left mouse button held, the allowed effect is Move, and the current effect
        ' starts as None.
        Dim e As New DragEventArgs(New DataObject(DataFormats.StringFormat, IDs.Select(Function(i) CStr(i)).ToArray), 1, At.X, At.Y, DragDropEffects.Move, DragDropEffects.None)
        ' OnDragOver and OnDragDrop are protected, so both are invoked through reflection on the
        ' list with the same event arguments, in the order a real drag raises them.
        For Each Handler As String In {"OnDragOver", "OnDragDrop"}
            GetType(Control).GetMethod(Handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(List, {e})
        Next
        ProgramWindow.Wait(100)
    End Sub

    <Fact>
    Public Sub DraggedChaptersMoveAndDraggedScenesChangeChapter()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Chapters() As Integer = Program.Project.Chapters.Cast(Of clsChapter).Select(Function(c) c.ID).ToArray
            ' Chapter 2 is dropped on Chapter 1's row, so it moves in front of it.
            Drop(Program.Main, "DraggingChapter", {Chapters(1)}, Program.Main.ListChapters, Chapters(0))
            Assert.Equal({"Chapter 2", "Chapter 1"}, ChapterTitles(SavedProject(Program)))
            SelectScenes(Program, "Storm")
            ' Chapters(1) is still Chapter 2's ID after the move. Dropping Storm on that chapter's
            ' row appends it after Escape and leaves Arrival alone in Chapter 1.
            Drop(Program.Main, "DraggingScene", {SceneNamed(Program.Project, "Storm").ID}, Program.Main.ListChapters, Chapters(1))
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.Equal({"Escape", "Storm"}, SceneTitles(Loaded, "Chapter 2"))
            Assert.Equal({"Arrival"}, SceneTitles(Loaded, "Chapter 1"))
        End Using
    End Sub

    <Fact>
    Public Sub DraggedScenesGoBeforeTheSceneDroppedOn()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScenes(Program, "Storm")
            ' Dropped on Arrival's row in the same chapter, Storm goes in front of Arrival.
            Drop(Program.Main, "DraggingScene", {SceneNamed(Program.Project, "Storm").ID}, Program.Main.ListScenes, SceneNamed(Program.Project, "Arrival").ID)
            Assert.Equal({"Storm", "Arrival"}, SceneTitles(SavedProject(Program), "Chapter 1"))
            ' In the scene list window, a scene dragged onto one of another chapter moves there.
            Choose(Program, Program.Main.mnuSceneList)
            Dim SceneList As yWriter6.frmSceneList = Application.OpenForms.OfType(Of yWriter6.frmSceneList).Single(Function(f) f.Visible)
            ' Escape, from Chapter 2, is dropped on Arrival in Chapter 1. It is inserted before
            ' Arrival, after Storm, and now belongs to Chapter 1.
            Drop(SceneList, "DraggingScenes", {SceneNamed(Program.Project, "Escape").ID}, SceneList.ListScenes, SceneNamed(Program.Project, "Arrival").ID)
            Assert.Equal({"Storm", "Escape", "Arrival"}, SceneTitles(SavedProject(Program), "Chapter 1"))
            Assert.Equal(Program.Project.Chapters.Cast(Of clsChapter).First.ID, SceneNamed(Program.Project, "Escape").BelongsToChID)
            ' The scene list window is disposed here because nothing else closes it before the
            ' program window is.
            SceneList.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ChaptersAreCopiedToAnotherProjectWithTheirScenes()
        Using Program As New ProgramWindow(MakeNovel())
            ' Pasting the chapters into the same project they were copied from is refused with a
            ' message.
            SelectChapters(Program, "Chapter 1")
            Choose(Program, Program.Main.tsmCopyChapters)
            Choose(Program, Program.Main.tsmPasteChapters)
            Assert.Contains(Program.Messages, Function(m) m.Contains("within the same project"))
        End Using
        ' A second program window with a V6 project receives the chapter copied in the first
        ' window, which is already disposed.
        Using Program As New ProgramWindow(MakeNovel(V6:=True))
            ' The Yes answer merges the pasted scenes' characters with the characters of the same
            ' name in this project.
            Program.AnswerMessage("merge new characters", "Yes")
            Choose(Program, Program.Main.tsmPasteChapters)
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.Equal(3, Loaded.ChapterCount)
            Assert.Equal(3, Program.Main.ListChapters.Items.Count)
            Dim Pasted As clsChapter = Loaded.Chapters.Cast(Of clsChapter).Last
            Assert.Equal({"Arrival", "Storm"}, Enumerable.Range(1, Pasted.SceneCount).Select(Function(i) Loaded.SceneByID(Pasted.SceneIDByIndex(i)).Title))
            Dim Arrival As clsScene = Loaded.SceneByID(Pasted.SceneIDByIndex(1))
            Assert.Contains("Tom came to the harbour", Arrival.ConvertedToPlainText)
            ' Merged: the pasted scene's Tom is this project's Tom.
            Assert.Equal({"Tom", "Ann"}, Loaded.Chars.Cast(Of clsCharacter).Select(Function(c) c.Title))
            ' CharID is 1-based here: the first character of the pasted Arrival must have the same
            ' ID as this project's Tom.
            Assert.Equal(Loaded.Chars.Cast(Of clsCharacter).First.ID, Arrival.CharID(1))
        End Using
    End Sub

    <Fact>
    Public Sub ScenesAreCopiedIntoTheSelectedChapterOfAnotherProject()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScenes(Program, "Arrival", "Storm")
            Choose(Program, Program.Main.ctxScenesToClipboard)
        End Using
        Using Program As New ProgramWindow(MakeNovel())
            SelectChapters(Program, "Chapter 2")
            ' Cancel on the merge question ends the paste, so the scene count stays at three.
            Program.AnswerMessage("merge new characters", "Cancel")
            Choose(Program, Program.Main.ctxPasteScenesFromClipboard)
            Assert.Equal(3, Program.Project.SceneCount)
            Program.AnswerMessage("merge new characters", "No")
            Choose(Program, Program.Main.ctxPasteScenesFromClipboard)
            Dim Loaded As clsProject = SavedProject(Program)
            ' The pasted scenes go after Escape, the existing scene of the selected Chapter 2, in
            ' the order they were copied.
            Assert.Equal({"Escape", "Arrival", "Storm"}, SceneTitles(Loaded, "Chapter 2"))
            Assert.Contains("The storm broke", Loaded.SceneByID(Loaded.Chapters.Cast(Of clsChapter).Last.SceneIDByIndex(3)).ConvertedToPlainText)
            ' Not merged: the pasted scene brings its own Tom.
            Assert.Equal(2, Loaded.Chars.Cast(Of clsCharacter).Count(Function(c) c.Title = "Tom"))
        End Using
    End Sub

    <Fact>
    Public Sub BooksAndPartsAreAddedAndDeleted()
        Using Program As New ProgramWindow(MakeNovel())
            ' Its menu item is always hidden: the dialog is opened as its handler opens it.
            Program.Answer(Of yWriter6.frmEditBooksParts)(Sub(f)
                                                              f.cmdNewBook.PerformClick()
                                                              f.cmdNewBook.PerformClick()
                                                              f.cmdNewPart.PerformClick()
                                                              f.ListBooks.Items(0).Selected = True
                                                              f.cmdDeleteBook.PerformClick()
                                                              f.cmdClose.PerformClick()
                                                          End Sub)
            Dim Dialog As New yWriter6.frmEditBooksParts(Program.Project)
            Dialog.ShowDialog()
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.Equal(1, Loaded.Books.Count)
            Assert.Equal({"New Part"}, Loaded.Parts.Cast(Of clsPart).Select(Function(p) p.Title))
        End Using
    End Sub

    <Fact>
    Public Sub NewSceneOpensInTheEditor()
        Using Program As New ProgramWindow(MakeNovel())
            SelectChapters(Program, "Chapter 2")
            Choose(Program, Program.Main.mnuAddScene)
            ' The new scene is appended to the selected chapter under the title New Scene.
            Assert.Equal({"Escape", "New Scene"}, SceneTitles(SavedProject(Program), "Chapter 2"))
            Dim Editor As yWriter6.frmEditor = Application.OpenForms.OfType(Of yWriter6.frmEditor).Single(Function(f) f.Visible)
            ' With three scenes before, the new scene makes the count 4. The editor's ID must
            ' match that count, so here the new scene's ID equals the scene count.
            Assert.Equal(Program.Project.SceneCount, Editor.ID)
            Editor.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EditorInsertsAndAddsScenesBesideItsOwn()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScenes(Program, "Storm")
            Choose(Program, Program.Main.mnuEditScene)
            Dim Editor As yWriter6.frmEditor = Application.OpenForms.OfType(Of yWriter6.frmEditor).Single(Function(f) f.Visible)
            ' Insert Scene adds a scene before Storm, the editor's own scene, and New Scene adds
            ' one after it, giving Arrival, New Scene, Storm, New Scene.
            Choose(Program, Editor.mnuInsertScene)
            Choose(Program, Editor.mnuNewScene)
            Assert.Equal({"Arrival", "New Scene", "Storm", "New Scene"}, SceneTitles(SavedProject(Program), "Chapter 1"))
            ' ToList copies the open editors first, because closing a form changes OpenForms while
            ' it is being walked.
            For Each f As yWriter6.frmEditor In Application.OpenForms.OfType(Of yWriter6.frmEditor).ToList
                f.Close()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ManyScenesAreAddedToTheSelectedChapter()
        Using Program As New ProgramWindow(MakeNovel())
            SelectChapters(Program, "Chapter 2")
            ' A reply of 2 adds New Scene 1 and New Scene 2 after Escape.
            Program.AnswerMessage("How many scenes", "OK", Input:="2")
            Choose(Program, Program.Main.mnuAddMultiScenes)
            ' 21 is one over the largest count accepted. The refusal adds no scenes, which the
            ' saved titles confirm.
            Program.AnswerMessage("How many scenes", "OK", Input:="21")
            Choose(Program, Program.Main.mnuAddMultiScenes)
            Assert.Contains(Program.Messages, Function(m) m.Contains("20 scenes or less"))
            Assert.Equal({"Escape", "New Scene 1", "New Scene 2"}, SceneTitles(SavedProject(Program), "Chapter 2"))
        End Using
    End Sub

    <Fact>
    Public Sub RemovedScenesLeaveTheProjectButKeepTheirFiles()
        Using Program As New ProgramWindow(MakeNovel())
            Dim RTF5 As String = Path.Combine(Program.Project.ProjectPath, "RTF5")
            ' The scene files are counted before the removal, to show later that removing scenes
            ' deletes none of them.
            Dim Files As Integer = Directory.GetFiles(RTF5).Length
            SelectScenes(Program, "Arrival", "Storm")
            ' No must keep all three scenes. The later Yes is given through a different item, the
            ' context menu's remove, which asks the same question.
            Program.AnswerMessage("Remove selected scene", "No")
            Choose(Program, Program.Main.mnuRemoveScene)
            Assert.Equal(3, Program.Project.SceneCount)
            Program.AnswerMessage("Remove selected scene", "Yes")
            Choose(Program, Program.Main.ctxRemoveSelected)
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.Equal({"Escape"}, Loaded.Scenes.Cast(Of clsScene).Select(Function(s) s.Title))
            Assert.Empty(SceneTitles(Loaded, "Chapter 1"))
            Assert.Equal(Files, Directory.GetFiles(RTF5).Length)
        End Using
    End Sub

    <Fact>
    Public Sub StatusIsSetOnEverySelectedSceneButALockedOne()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScenes(Program, "Arrival", "Storm")
            ' The fourth entry of the Set Status sub-menu, index 3, sets status 4 on both selected
            ' scenes.
            Choose(Program, Program.Main.mnuSetStatus.DropDownItems(3))
            Assert.Equal({4, 4}, SavedProject(Program).Scenes.Cast(Of clsScene).Take(2).Select(Function(s) s.Status))
            ' Storm is locked, so the next status change must skip it and report that it is being
            ' edited.
            SceneNamed(Program.Project, "Storm").Lock()
            Choose(Program, Program.Main.ctxSetStatus.DropDownItems(0))
            Assert.Contains(Program.Messages, Function(m) m.Contains("being edited"))
            ' Arrival takes status 1 from the first context entry, while the locked Storm keeps
            ' status 4.
            Assert.Equal({1, 4}, Program.Project.Scenes.Cast(Of clsScene).Take(2).Select(Function(s) s.Status))
        End Using
    End Sub

    <Fact>
    Public Sub SceneUsedToggleFlipsEachSelectedScene()
        Using Program As New ProgramWindow(MakeNovel())
            ' Storm is made unused first, so the two selected scenes start in different states.
            SelectScenes(Program, "Storm")
            Choose(Program, Program.Main.ctxToggleUsed)
            SelectScenes(Program, "Arrival", "Storm")
            Choose(Program, Program.Main.mnuUsedUnused)
            ' Each selected scene is flipped on its own: Arrival becomes unused, Storm becomes
            ' used again, and the unselected Escape stays used.
            Assert.Equal({True, False, False}, SavedProject(Program).Scenes.Cast(Of clsScene).Select(Function(s) s.Unused))
        End Using
    End Sub

    <Fact>
    Public Sub RenumberingNumbersOnlySceneTitles()
        Using Program As New ProgramWindow(MakeNovel())
            ' Storm is renamed Scene 9 so that only one title in the chapter follows the
            ' scene-number form.
            SceneNamed(Program.Project, "Storm").Title = "Scene 9"
            SelectScenes(Program, "Arrival")
            Choose(Program, Program.Main.RenumberScenesToolStripMenuItem)
            ' Scene 9 becomes Scene 2, its position in the chapter, while Arrival keeps its title.
            ' Selecting Arrival chooses the chapter that is renumbered.
            Assert.Equal({"Arrival", "Scene 2"}, SceneTitles(SavedProject(Program), "Chapter 1"))
        End Using
    End Sub

    <Fact>
    Public Sub CombinedScenesJoinIntoTheFirst()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScenes(Program, "Arrival", "Storm")
            Program.AnswerMessage("combine the selected scenes", "Yes")
            Choose(Program, Program.Main.CombineSelectedScenesToolStripMenuItem)
            Assert.Contains(Program.Messages, Function(m) m.Contains("Scenes merged"))
            ' The combined scene takes both titles joined by a space, Arrival Storm, and its text
            ' holds the sentences of both scenes.
            Dim Combined As clsScene = SceneNamed(SavedProject(Program), "Arrival Storm")
            Assert.Contains("Tom came to the harbour at dusk.", Combined.ConvertedToPlainText)
            Assert.Contains("The storm broke over the town.", Combined.ConvertedToPlainText)
        End Using
    End Sub

    <Fact>
    Public Sub DuplicatedScenesFollowTheirOriginals()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScenes(Program, "Arrival", "Storm")
            Choose(Program, Program.Main.DuplicateThisSceneToolStripMenuItem)
            Dim Loaded As clsProject = SavedProject(Program)
            ' The copies are appended after the originals, in the order they were selected.
            Assert.Equal({"Arrival", "Storm", "Arrival", "Storm"}, SceneTitles(Loaded, "Chapter 1"))
            Dim Copy As clsScene = Loaded.SceneByID(Loaded.Chapters.Cast(Of clsChapter).First.SceneIDByIndex(4))
            Assert.Equal("The storm broke over the town.", Copy.ConvertedToPlainText.Trim)
            ' The copy of Storm gets its own RTF file name, so editing one scene's text cannot
            ' change the other's.
            Assert.NotEqual(SceneNamed(Loaded, "Storm").RTFFilename, Copy.RTFFilename)
            ' The copy's links are its own: Tom taken off the copy of Arrival stays in Arrival.
            Dim Chapter1 As clsChapter = Program.Project.Chapters.Cast(Of clsChapter).First
            ' Scene 3 of the chapter is the copy of Arrival. Taking character ID 1 off it must
            ' leave Arrival with its single character.
            Program.Project.SceneByID(Chapter1.SceneIDByIndex(3)).RemoveCharByID(1)
            Assert.Equal(1, Program.Project.SceneByID(Chapter1.SceneIDByIndex(1)).CharCount)
        End Using
    End Sub

    <Fact>
    Public Sub DuplicateScenesAreDeletedDownToOne()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Chapter1 As Integer = Program.Project.Chapters.Cast(Of clsChapter).First.ID
            ' Calm is given Arrival's text, and Storm is then given the same text, so three scenes
            ' in Chapter 1 are identical.
            Dim Calm As clsScene = Program.Project.SceneByID(Program.Project.AddNewScene(Chapter1))
            Calm.Title = "Calm"
            Calm.TextRTF = SceneNamed(Program.Project, "Arrival").TextRTF
            SceneNamed(Program.Project, "Storm").TextRTF = Calm.TextRTF
            SelectScenes(Program, "Arrival")
            Program.AnswerMessage("delete duplicate scenes", "Yes")
            Choose(Program, Program.Main.DeleteDuplicateScenesToolStripMenuItem)
            Dim Loaded As clsProject = SavedProject(Program)
            ' Of the three identical scenes, only Calm, the one added last, remains. With Escape,
            ' that leaves two scenes in the project.
            Assert.Equal({"Calm"}, SceneTitles(Loaded, "Chapter 1"))
            Assert.Equal(2, Loaded.SceneCount)
        End Using
    End Sub

    <Fact>
    Public Sub OrphanScenesAreDeleted()
        Using Program As New ProgramWindow(MakeNovel())
            ' Chapter ID 0 leaves the new scene Lost in the project without a chapter, which makes
            ' it the orphan.
            Program.Project.AddSceneToProjectAndChapter(New clsScene With {.Title = "Lost"}, 0)
            Program.AnswerMessage("don't belong to any chapters", "Cancel")
            Choose(Program, Program.Main.DeleteOrphanScenesToolStripMenuItem)
            ' Cancel keeps the orphan, so the project still holds all four scenes.
            Assert.Equal(4, Program.Project.SceneCount)
            Program.AnswerMessage("don't belong to any chapters", "OK")
            Choose(Program, Program.Main.DeleteOrphanScenesToolStripMenuItem)
            Assert.Equal({"Arrival", "Storm", "Escape"}, SavedProject(Program).Scenes.Cast(Of clsScene).Select(Function(s) s.Title))
        End Using
    End Sub

    <Fact>
    Public Sub FirstSentencesBecomeTitles()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScenes(Program, "Storm")
            Program.AnswerMessage("all selected scenes", "Yes")
            Choose(Program, Program.Main.SelectedScenesToolStripMenuItem)
            ' Only the selected Storm takes its first sentence as its title; Arrival keeps its
            ' own.
            Assert.Equal({"Arrival", "The storm broke over the town."}, SceneTitles(Program.Project, "Chapter 1"))
            SelectChapters(Program, "Chapter 2")
            Program.AnswerMessage("ALL SELECTED CHAPTERS", "Yes")
            Choose(Program, Program.Main.SelectedChaptersToolStripMenuItem)
            ' Chapter 2 is made a notes chapter after its scene has been retitled. The all-scenes
            ' pass then skips that chapter's one scene, and its earlier title is kept.
            Program.Project.Chapters.Cast(Of clsChapter).Last.Type = ChapterTypes.ChapterNotes
            Program.AnswerMessage("EVERY SCENE", "Yes")
            Choose(Program, Program.Main.AllScenesToolStripMenuItem)
            Assert.Contains(Program.Messages, Function(m) m.Contains("Skipped 1 scene"))
            Dim Loaded As clsProject = SavedProject(Program)
            Assert.Equal({"Tom came to the harbour at dusk.", "The storm broke over the town."}, SceneTitles(Loaded, "Chapter 1"))
            Assert.Equal({"Ann ran down the quay with the lantern."}, SceneTitles(Loaded, "Chapter 2"))
        End Using
    End Sub

    <Fact>
    Public Sub ASceneExplodesIntoChaptersAtBlankLinesAndScenesAtLines()
        Using Program As New ProgramWindow(MakeNovel())
            ' In the scene text, one paragraph break starts a new scene and two in a row start a
            ' new chapter. Rain falls and Wind rises become scenes of one new chapter, and Dawn
            ' comes becomes the scene of a second.
            SceneNamed(Program.Project, "Storm").TextRTF = SceneRTF("Rain falls.\par Wind rises.\par\par Dawn comes.")
            SelectScenes(Program, "Storm")
            Program.AnswerMessage("one new scene for every sentence", "Yes")
            Choose(Program, Program.Main.tsbCreateScenesAndChaptersFromScene)
            Assert.Contains(Program.Messages, Function(m) m.Contains("Added 2 chapters and 3 scenes"))
            Dim Loaded As clsProject = SavedProject(Program)
            ' The new chapters are appended after the existing ones, numbered New Chapter 1 and
            ' New Chapter 2.
            Assert.Equal({"Chapter 1", "Chapter 2", "New Chapter 1", "New Chapter 2"}, ChapterTitles(Loaded))
            Assert.Equal(4, Program.Main.ListChapters.Items.Count)
            Assert.Equal({"Rain falls.", "Wind rises."}, SceneTitles(Loaded, "New Chapter 1"))
            Assert.Equal({"Dawn comes."}, SceneTitles(Loaded, "New Chapter 2"))
        End Using
    End Sub

    <Fact>
    Public Sub EveryScenesFontIsSet()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScenes(Program, "Arrival")
            ' Cancel in the font picker must leave the scene text unchanged, still naming Arial.
            Program.Answer(Of yWriter6.frmPickFont)(Sub(f) ProgramWindow.Press(f, "Cancel"))
            Choose(Program, Program.Main.mnuSetAllSceneFont)
            Assert.Contains("Arial", Program.Project.Scenes.Cast(Of clsScene).First.TextRTF)
            Program.Answer(Of yWriter6.frmPickFont)(Sub(f)
                                                       f.cmbFont.Text = "DejaVu Serif"
                                                       ' RTF gives font sizes in half-points, so size 14
                                                       ' must appear as fs28 in every scene's text.
                                                       f.cmbFontSize.Text = "14"
                                                       ProgramWindow.Press(f, "OK")
                                                   End Sub)
            Choose(Program, Program.Main.mnuSetAllSceneFont)
            For Each Scene As clsScene In SavedProject(Program).Scenes
                Assert.Contains("DejaVu Serif", Scene.TextRTF)
                Assert.Contains("\fs28", Scene.TextRTF)
                ' The old font name must be gone from every scene, not just the selected one.
                Assert.DoesNotContain("Arial", Scene.TextRTF)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub FormattingIsRemovedFromEveryScene()
        ' The settings text passed here sets the editor font. After formatting is removed, the
        ' scene text must name that font.
        Using Program As New ProgramWindow(MakeNovel(), "EditorFontName=DejaVu Sans" & vbCrLf & "EditorFontSize=12")
            SceneNamed(Program.Project, "Storm").TextRTF = SceneRTF("The \b storm\b0  broke.")
            Program.AnswerMessage("remove font style", "Yes")
            Choose(Program, Program.Main.RemoveFormattingFromAllScenesToolStripMenuItem)
            Dim Storm As clsScene = SceneNamed(SavedProject(Program), "Storm")
            Assert.Equal("The storm broke.", Storm.ConvertedToPlainText.Trim)
            ' The check ignores the bold-off control word b0 and requires that no bold-on b
            ' remains.
            Assert.DoesNotContain("\b", Storm.TextRTF.Replace("\b0", ""))
            Assert.Contains("DejaVu Sans", Storm.TextRTF)
        End Using
    End Sub

    <Fact>
    Public Sub SceneFolderIsOpenedForAV5ProjectOnly()
        ProgramWindow.ShellOpened()
        Using Program As New ProgramWindow(MakeNovel())
            SelectScenes(Program, "Arrival")
            Choose(Program, Program.Main.OpenContainingFolderToolStripMenuItem)
            ' For the V5 project, the scene's RTF5 folder is the one path opened through the
            ' shell.
            Assert.Equal({Path.Combine(Program.Project.ProjectPath, "RTF5")}, ProgramWindow.ShellOpened())
        End Using
        Using Program As New ProgramWindow(MakeNovel(V6:=True))
            SelectScenes(Program, "Arrival")
            Choose(Program, Program.Main.OpenContainingFolderToolStripMenuItem)
            ' For a V6 project, the same menu item opens nothing.
            Assert.Empty(ProgramWindow.ShellOpened())
        End Using
    End Sub
End Class
