Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports yW5Lib

' Characters, locations, items and notes in the main window, and the storyboard, scene list,
' scene grid, tension chart, word counts, word target, daily log and variables, as a user runs them.
Public Class RecordJobTests

    ''' <summary>
    ''' Answers the next form of type T with a script that may open further dialogs: it runs once the
    ''' answering tick is over, so that those dialogs are answered too.
    ''' </summary>
    Private Sub Script(Of T As Form)(ByVal Program As ProgramWindow, ByVal Act As Action(Of T))
        Program.Answer(Of T)(Sub(f) f.BeginInvoke(Sub()
                                                      Try
                                                          Act(f)
                                                      Catch ex As Exception
                                                          Failure = If(Failure, ex)
                                                          f.Close()
                                                      End Try
                                                  End Sub))
    End Sub

    ''' <summary>The first failure inside a script; Done throws it again once the job returns.</summary>
    Private Failure As Exception

    ''' <summary>
    ''' Rethrows the first exception a Script caught, wrapped so its message shows it came from a
    ''' dialog. Call it right after the action that opened the scripted form returns, or a failed
    ''' assertion inside the dialog is lost.
    ''' </summary>
    Private Sub Done()
        If Failure IsNot Nothing Then Throw New Exception("In a dialog: " & Failure.Message, Failure)
    End Sub

    ''' <summary>The scene editor just shown (finished editors stay hidden for reuse).</summary>
    Private Shared Function OpenEditor() As yWriter6.frmEditor
        ' Several editors can exist at once because closed ones stay hidden for reuse, so it
        ' filters on Visible and takes the last one in open order. It throws if no editor is
        ' showing.
        Return Application.OpenForms.OfType(Of yWriter6.frmEditor).Last(Function(f) f.Visible)
    End Function

    Private Shared Sub DoubleClick(ByVal Target As Control)
        ' OnDoubleClick is protected, so it is called by reflection. This raises the DoubleClick
        ' event with its handlers, as a real double-click would, without needing a mouse position.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
    End Sub

    Private Shared Sub Click(ByVal Target As Control)
        ' Calls the protected OnClick the same way, so Click handlers on controls without
        ' PerformClick, such as labels, still run.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Drags the selected rows of From onto Onto as the window's drag does: the drag's flag (Flag, a
    ''' field of Window) set as its ItemDrag sets it, then DragOver and DragDrop with the row tags.
    ''' </summary>
    Private Shared Sub Drag(ByVal Window As Form, ByVal Flag As String, ByVal From As ListView, ByVal Onto As ListView, ByVal Allowed As DragDropEffects, Optional ByVal Spot As Drawing.Point? = Nothing)
        ' The flag is set before the events fire because the window's DragOver and DragDrop
        ' handlers read it to tell which kind of record is being dragged. A drag with the wrong
        ' flag is how a refused drop is reproduced.
        Dim Any As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Window.GetType.GetField(Flag, Any).SetValue(Window, True)
        ' The payload is the selected rows' tags as a string array under the string format, one
        ' tag per selected row in list order.
        Dim Tags() As String = From.SelectedItems.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).ToArray
        ' DragEventArgs carries screen coordinates. Without a Spot, the drop lands 5 pixels inside
        ' the target's top-left corner, which is enough for lists that only care which control was
        ' hit.
        Dim At As Drawing.Point = If(Spot, Onto.PointToScreen(New Drawing.Point(5, 5)))
        ' The allowed effects stand in for what the source offers, Copy from an all list or Move
        ' from a used list, and the handlers can branch on them. The current effect starts at
        ' None.
        Dim e As New DragEventArgs(New DataObject(DataFormats.StringFormat, Tags), 0, At.X, At.Y, Allowed, DragDropEffects.None)
        ' DragOver runs first so the handler can set e.Effect before DragDrop reads it, as the
        ' framework does in a real drag.
        GetType(Control).GetMethod("OnDragOver", Any).Invoke(Onto, {e})
        GetType(Control).GetMethod("OnDragDrop", Any).Invoke(Onto, {e})
        ' Clears the flag afterwards; otherwise a later drag with a different flag would still see
        ' this one as active.
        Window.GetType.GetField(Flag, Any).SetValue(Window, False)
    End Sub

    ''' <summary>Shows the tab that holds a list and selects its rows whose text is one of Names.</summary>
    Private Shared Sub Pick(ByVal List As ListView, ParamArray Names() As String)
        ' Walks up from the list and selects every TabPage on the way in its parent TabControl.
        ' This makes the list visible even when tab controls are nested.
        Dim Shown As Control = List
        Do Until Shown Is Nothing
            If TypeOf Shown Is TabPage Then CType(Shown.Parent, TabControl).SelectedTab = CType(Shown, TabPage)
            Shown = Shown.Parent
        Loop
        ' Every row is reset, so rows picked by an earlier call are cleared. Rows whose text
        ' matches no name end up unselected. With duplicate texts, all matching rows are selected.
        For Each Row As ListViewItem In List.Items
            Row.Selected = Names.Contains(Row.Text)
            ' FocusedItem ends on the last selected row in list order. Handlers that act on the
            ' focused row see that one.
            If Row.Selected Then List.FocusedItem = Row
        Next
    End Sub

    ''' <summary>
    ''' Right-clicks List and clicks Item on the context menu that opens; the menu learns its source
    ''' control as a right-click on the control tells it (Mono's ContextMenuStrip.SetSourceControl).
    ''' </summary>
    Private Shared Sub RightClick(ByVal List As ListView, ByVal Item As ToolStripMenuItem)
        ' Without this, the menu's SourceControl stays unset when it is shown in code, and
        ' handlers that ask which list opened the menu would find nothing.
        GetType(ContextMenuStrip).GetMethod("SetSourceControl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(List.ContextMenuStrip, {List})
        List.ContextMenuStrip.Show(List, New Drawing.Point(5, 5))
        ' The short waits let the menu open and then close through the message loop, so the click
        ' lands on an opened menu and the next step starts from a closed one.
        ProgramWindow.Wait(100)
        Item.PerformClick()
        List.ContextMenuStrip.Close()
        ProgramWindow.Wait(100)
    End Sub

    ''' <summary>
    ''' Moves to the notes tab, starts a new note, fills in the title and text, and saves, in the
    ''' order the note buttons need. A title the program refuses leaves the note list unchanged.
    ''' </summary>
    Private Shared Sub NewNote(ByVal Main As yWriter6.frmMain, ByVal Title As String, Optional ByVal Text As String = "")
        Main.TabControlMain.SelectedTab = Main.tabProjectNotes
        Main.cmdNewProjectNote.PerformClick()
        Main.txtNoteTitle.Text = Title
        Main.txtNoteEditor.Text = Text
        Main.cmdSaveProjectNote.PerformClick()
    End Sub

    Private Shared Function Titles(ByVal Records As IEnumerable) As String()
        ' Every record collection is read through the shared base type, so one helper serves
        ' characters, locations, items and notes. Titles come back in collection order, which the
        ' assertions compare against.
        Return Records.Cast(Of BelroZa.XMLClasses.clsBase).Select(Function(r) r.Title).ToArray
    End Function

    Private Shared Function Reload(ByVal ProjectFile As String) As clsProject
        ' Loads the saved project into a fresh clsProject, apart from the program's copy in
        ' memory, so the assertions see only what reached the file. Each caller calls
        ' UnlockProject when it is done.
        Dim Saved As New clsProject
        Saved.FileWithPath = ProjectFile
        Saved.Load(ProjectFile, True)
        Return Saved
    End Function

    <Fact>
    Public Sub NewCharacterIsDroppedWhenCancelledAndSavedWhenKept()
        ' The answer has to be registered before the click, because the menu item opens the
        ' character dialog modally and PerformClick does not return until the dialog closes.
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Program.Answer(Of yWriter6.frmEditCharacter)(Sub(c) ProgramWindow.Press(c, "Cancel"))
            Program.Main.AddNewCharToolStripMenuItem.PerformClick()
            ' After Cancel, the list still holds only the novel's two characters, so a cancelled
            ' new character leaves no blank record behind.
            Assert.Equal({"Tom", "Ann"}, Titles(Program.Project.Chars))
            Program.Answer(Of yWriter6.frmEditCharacter)(Sub(c)
                                                            c.txtShortName.Text = "Mary"
                                                            c.txtFullname.Text = "Mary Jones"
                                                            ProgramWindow.Press(c, "OK")
                                                        End Sub)
            Program.Main.AddNewCharToolStripMenuItem.PerformClick()
            ' A kept character is appended at the end of the collection, after the existing ones.
            Assert.Equal({"Tom", "Ann", "Mary"}, Titles(Program.Project.Chars))
            Program.Main.mnuSaveProj.PerformClick()
        End Using
        ' The project is saved and the window is closed before reloading, so the full name checked
        ' here was read back from the file.
        Dim Saved As clsProject = Reload(ProjectFile)
        Assert.Equal("Mary Jones", Saved.Chars.Cast(Of clsCharacter).Last.FullName)
        Saved.UnlockProject(ProjectFile)
    End Sub

    <Fact>
    Public Sub DoubleClickedCharacterGetsItsEditsAndPicture()
        ' The source picture is a plain 40 by 30 PNG in its own folder. The program's image source
        ' setting points at a second, empty folder, so the file is found only through the answered
        ' file dialog.
        Dim Picture As String = Path.Combine(NewFolder(), "tom.png")
        Using Image As New Drawing.Bitmap(40, 30)
            Image.Save(Picture, Drawing.Imaging.ImageFormat.Png)
        End Using
        Using Program As New ProgramWindow(MakeNovel(), "SourceImageFolder=" & NewFolder())
            Program.Main.TabControlMain.SelectedTab = Program.Main.TabProjectChar
            ProgramWindow.Wait(200)
            Dim List As ListView = Program.Main.ListProjectCharacters
            ' A double-click edits the focused row, so focus is set to Tom's row before the event
            ' is raised.
            List.FocusedItem = List.Items(0)
            ' Script is used here because the character dialog opens a file dialog of its own.
            ' Running the steps after the answering tick lets AnswerFile handle that inner dialog.
            Script(Of yWriter6.frmEditCharacter)(Program, Sub(c)
                                                              Assert.Equal("Tom", c.txtShortName.Text)
                                                              c.txtBio.Text = "A sailor."
                                                              c.TabControl1.SelectedTab = c.TabImage
                                                              Program.AnswerFile(Picture)
                                                              ProgramWindow.Press(c, "Select")
                                                              Assert.NotNull(c.Image2.Image)
                                                              ProgramWindow.Press(c, "OK")
                                                          End Sub)
            DoubleClick(List)
            Done()
            Dim Tom As clsCharacter = Program.Project.Chars.Cast(Of clsCharacter).First
            Assert.Equal("A sailor.", Tom.Bio)
            Assert.Equal("tom.png", Tom.ImageFile)
            ' Choosing the picture copies it into the project's images folder under the same file
            ' name, and the character keeps only the bare name.
            Assert.True(File.Exists(Path.Combine(Program.Project.ImagesFolder, "tom.png")))
        End Using
    End Sub

    <Fact>
    Public Sub NewLocationAndItemAreDroppedWhenCancelled()
        Using Program As New ProgramWindow(MakeNovel())
            ' Cancel on the first run must not add a location. The second run keeps Quay, so the
            ' list shows Harbour and Quay and nothing in between.
            Program.Answer(Of yWriter6.frmEditLocation)(Sub(f) ProgramWindow.Press(f, "Cancel"))
            Program.Main.AddNewLocToolStripMenuItem.PerformClick()
            Program.Answer(Of yWriter6.frmEditLocation)(Sub(f)
                                                           f.txtName.Text = "Quay"
                                                           ProgramWindow.Press(f, "OK")
                                                       End Sub)
            Program.Main.AddNewLocToolStripMenuItem.PerformClick()
            Assert.Equal({"Harbour", "Quay"}, Titles(Program.Project.Locations))
            Program.Answer(Of yWriter6.frmEditItem)(Sub(f) ProgramWindow.Press(f, "Cancel"))
            Program.Main.AddNewItemToolStripMenuItem.PerformClick()
            Program.Answer(Of yWriter6.frmEditItem)(Sub(f)
                                                       f.txtName.Text = "Rope"
                                                       f.txtTags.Text = "tools"
                                                       ProgramWindow.Press(f, "OK")
                                                   End Sub)
            Program.Main.AddNewItemToolStripMenuItem.PerformClick()
            ' The same holds for items: the cancelled one is dropped and Rope is appended after
            ' the novel's Lantern.
            Assert.Equal({"Lantern", "Rope"}, Titles(Program.Project.Items))
            Assert.Equal("tools", Program.Project.Items.Cast(Of clsItem).Last.Tags)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickedLocationAndItemAreEdited()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Program.Main.TabControlMain.SelectedTab = Program.Main.TabProjectLoc
            ProgramWindow.Wait(200)
            ' Each list edits its focused row on a double-click, so focus is set after the tab is
            ' shown and the layout has had time to settle.
            Program.Main.ListProjectLocations.FocusedItem = Program.Main.ListProjectLocations.Items(0)
            Program.Answer(Of yWriter6.frmEditLocation)(Sub(f)
                                                           Assert.Equal("Harbour", f.txtName.Text)
                                                           f.txtName.Text = "Old Harbour"
                                                           ProgramWindow.Press(f, "OK")
                                                       End Sub)
            DoubleClick(Program.Main.ListProjectLocations)
            Program.Main.TabControlMain.SelectedTab = Program.Main.TabProjectItem
            ProgramWindow.Wait(200)
            Program.Main.ListProjectItems.FocusedItem = Program.Main.ListProjectItems.Items(0)
            Program.Answer(Of yWriter6.frmEditItem)(Sub(f)
                                                       f.txtDesc.Text = "Brass, dented."
                                                       ProgramWindow.Press(f, "OK")
                                                   End Sub)
            DoubleClick(Program.Main.ListProjectItems)
            Assert.Equal("Brass, dented.", Program.Project.Items.Cast(Of clsItem).First.DescText)
            Program.Main.mnuSaveProj.PerformClick()
        End Using
        Dim Saved As clsProject = Reload(ProjectFile)
        ' Only the location's new title is checked after reloading. The item's description was
        ' checked in memory before saving.
        Assert.Equal({"Old Harbour"}, Titles(Saved.Locations))
        Saved.UnlockProject(ProjectFile)
    End Sub

    <Fact>
    Public Sub SelectionInTheEditorBecomesACharacterLocationOrItem()
        Using Program As New ProgramWindow(MakeNovel())
            EditorJobTests.SelectScene(Program, "Arrival")
            Program.Main.mnuEditScene.PerformClick()
            ' Opening the editor goes through the message loop, so the test waits before looking
            ' up the visible editor.
            ProgramWindow.Wait(300)
            Dim Editor As yWriter6.frmEditor = OpenEditor()
            ' Selects the first occurrence of a word in the scene text. IndexOf is case-sensitive,
            ' so "harbour" finds the lower-case word in the text.
            Dim Choose = Sub(Word As String)
                             Editor.txtMain.Select(Editor.txtMain.Text.IndexOf(Word), Word.Length)
                         End Sub
            ' The trailing space is stripped before the prompt, which names 'Tom'. Answering No
            ' leaves the character list unchanged.
            Choose("Tom ")
            Program.AnswerMessage("new character called 'Tom'", "No")
            Editor.AddSelectionAsNewCharacterToolStripMenuItem.PerformClick()
            Choose("dusk")
            Program.AnswerMessage("new character called 'dusk'", "Yes")
            Editor.AddSelectionAsNewCharacterToolStripMenuItem.PerformClick()
            Choose("harbour")
            Program.AnswerMessage("new location called 'harbour'", "Yes")
            Editor.CreateLocationFromSelectionToolStripMenuItem.PerformClick()
            ' With an empty selection, no item is made and no question is asked, so no answer is
            ' registered for this click.
            Editor.txtMain.Select(0, 0)
            Editor.CreateItemFromSelectionToolStripMenuItem.PerformClick()
            Choose("came")
            Program.AnswerMessage("new item called 'came'", "Yes")
            Editor.CreateItemFromSelectionToolStripMenuItem.PerformClick()
            ' Only the names confirmed with Yes were added. "harbour" sits beside "Harbour" as a
            ' separate location, so titles that differ only in case are both kept.
            Assert.Equal({"Tom", "Ann", "dusk"}, Titles(Program.Project.Chars))
            Assert.Equal({"Harbour", "harbour"}, Titles(Program.Project.Locations))
            Assert.Equal({"Lantern", "came"}, Titles(Program.Project.Items))
            Editor.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LocationAndItemListsAddAndEdit()
        Using Program As New ProgramWindow(MakeNovel())
            ' The location list window opens its own edit dialog from New. That dialog is answered
            ' from inside the script, which runs after the list has come up.
            Script(Of yWriter6.frmList)(Program, Sub(f)
                                                     Assert.Equal("Locations", f.Text)
                                                     Program.Answer(Of yWriter6.frmEditLocation)(Sub(l)
                                                                                                    l.txtName.Text = "Quay"
                                                                                                    ProgramWindow.Press(l, "OK")
                                                                                                End Sub)
                                                     ProgramWindow.Press(f, "New")
                                                     ' The list refreshes as soon as the edit dialog
                                                     ' closes, before OK is pressed, and the new row is
                                                     ' added after the existing one.
                                                     Assert.Equal({"Harbour", "Quay"}, f.ListItems.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                     ProgramWindow.Press(f, "OK")
                                                 End Sub)
            Program.Main.mnuAddLocation.PerformClick()
            Done()
            Script(Of yWriter6.frmList)(Program, Sub(f)
                                                     ' Edit acts on the focused row, the novel's one
                                                     ' item.
                                                     f.ListItems.FocusedItem = f.ListItems.Items(0)
                                                     Program.Answer(Of yWriter6.frmEditItem)(Sub(i)
                                                                                                i.txtName.Text = "Old Lantern"
                                                                                                ProgramWindow.Press(i, "OK")
                                                                                            End Sub)
                                                     ProgramWindow.Press(f, "Edit")
                                                     Assert.Equal("Old Lantern", f.ListItems.Items(0).Text)
                                                     ' The item list is left with Cancel after the edit,
                                                     ' yet the rename stays in the project, as the
                                                     ' assertion after Done shows. Cancel here does not
                                                     ' undo edits already made through the dialog.
                                                     ProgramWindow.Press(f, "Cancel")
                                                 End Sub)
            Program.Main.mnuAddItem.PerformClick()
            Done()
            Assert.Equal({"Harbour", "Quay"}, Titles(Program.Project.Locations))
            Assert.Equal({"Old Lantern"}, Titles(Program.Project.Items))
        End Using
    End Sub

    <Fact>
    Public Sub RecordsPickedFromAListAreAttachedToTheScene()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Storm As clsScene = EditorJobTests.SelectScene(Program, "Storm")
            ' Registers a list answer that selects the given names and presses OK. The next menu
            ' click opens that list modally.
            Dim Choose = Sub(Names() As String)
                             Program.Answer(Of yWriter6.frmList)(Sub(f)
                                                                    Pick(f.ListItems, Names)
                                                                    ProgramWindow.Press(f, "OK")
                                                                End Sub)
                         End Sub
            ' Pick matches rows by text, so the order of the names does not matter. Tom and Ann
            ' are both selected, in list order.
            Choose({"Ann", "Tom"})
            Program.Main.mnuAddCharToScene.PerformClick()
            Choose({"Harbour"})
            Program.Main.mnuAddLocToCurrentScene.PerformClick()
            Program.Answer(Of yWriter6.frmList)(Sub(f) ProgramWindow.Press(f, "Cancel"))
            Program.Main.mnuAddItemToCurrentScene.PerformClick()
            ' Storm gains both characters. Tom, the first in list order, becomes its viewpoint,
            ' and the used list shows them in that order.
            Assert.Equal(2, Storm.CharCount)
            Assert.Equal("Tom", Program.Project.CharByID(Storm.ViewPointID).Title)
            Assert.Equal({"Tom", "Ann"}, Program.Main.ListCharUsed.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Assert.Equal({"Harbour"}, Program.Main.ListLocUsed.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            ' Cancelling the item list attaches no item.
            Assert.Equal(0, Storm.ItemCount)
        End Using
    End Sub

    <Fact>
    Public Sub RightClickOnAnAllListAddsToAndRemovesFromTheSelectedScenes()
        Using Program As New ProgramWindow(MakeNovel())
            EditorJobTests.SelectScene(Program, "Arrival")
            Dim Scenes As ListView = Program.Main.ListScenes
            ' Every row of the scene list is selected so that the context menu's "all selected"
            ' commands reach all three scenes. The wait lets selection handlers finish.
            For Each Row As ListViewItem In Scenes.Items
                Row.Selected = True
            Next
            ProgramWindow.Wait(200)
            Pick(Program.Main.ListCharAll, "Ann")
            RightClick(Program.Main.ListCharAll, Program.Main.ctxAddToAllSel)
            Pick(Program.Main.ListItemsAll, "Lantern")
            RightClick(Program.Main.ListItemsAll, Program.Main.ctxAddToAllSel)
            Dim Arrival As clsScene = Program.Project.Scenes.Cast(Of clsScene).First(Function(s) s.Title = "Arrival")
            Dim Storm As clsScene = Program.Project.Scenes.Cast(Of clsScene).First(Function(s) s.Title = "Storm")
            ' Ann is added to every selected scene. Arrival now has its own Tom plus Ann. Storm
            ' had no viewpoint before, so Ann becomes it. The lantern is added to Storm too.
            Assert.Equal(2, Arrival.CharCount)
            Assert.Equal("Ann", Program.Project.CharByID(Storm.ViewPointID).Title)
            Assert.Equal(1, Storm.ItemCount)
            Pick(Program.Main.ListCharAll, "Tom", "Ann")
            RightClick(Program.Main.ListCharAll, Program.Main.ctxRemoveFromAllSel)
            ' Removing Tom and Ann from all selected scenes leaves each scene with no characters.
            Assert.Equal(0, Arrival.CharCount)
            Assert.Equal(0, Storm.CharCount)
            Pick(Program.Main.ListItemsAll, "Lantern")
            RightClick(Program.Main.ListItemsAll, Program.Main.ctxRemoveFromAllSel)
            Assert.Equal(0, Arrival.ItemCount)
            Assert.Equal(0, Storm.ItemCount)
        End Using
    End Sub

    <Fact>
    Public Sub RightClickOnAUsedListRemovesFromTheSceneAndSetsTheViewpoint()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Arrival As clsScene = EditorJobTests.SelectScene(Program, "Arrival")
            ' Ann is attached directly on the scene object. Selecting another scene and then
            ' Arrival again rebuilds the used list from the scene.
            Arrival.AddCharByID(Program.Project.Chars.Cast(Of clsCharacter).Last.ID)
            EditorJobTests.SelectScene(Program, "Storm")
            EditorJobTests.SelectScene(Program, "Arrival")
            Assert.Equal({"Tom", "Ann"}, Program.Main.ListCharUsed.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Pick(Program.Main.ListCharUsed, "Ann")
            RightClick(Program.Main.ListCharUsed, Program.Main.ctxSetVP)
            Assert.Equal("Ann", Program.Project.CharByID(Arrival.ViewPointID).Title)
            ' Setting the viewpoint changes only which character is viewpoint. The character count
            ' stays at two.
            Assert.Equal(2, Arrival.CharCount)
            Pick(Program.Main.ListCharUsed, "Ann")
            RightClick(Program.Main.ListCharUsed, Program.Main.ctxRemoveFromScene)
            ' When the viewpoint character is removed, the viewpoint falls back to the remaining
            ' character, Tom.
            Assert.Equal("Tom", Program.Project.CharByID(Arrival.ViewPointID).Title)
            Assert.Equal(1, Arrival.CharCount)
            ' With Tom and Mary picked apart from each other, Ann, left between them, takes over.
            Dim Mary As Integer = Program.Project.AddNewChar()
            Program.Project.CharByID(Mary).Title = "Mary"
            Arrival.AddCharByID(Program.Project.Chars.Cast(Of clsCharacter).ElementAt(1).ID)
            Arrival.AddCharByID(Mary)
            EditorJobTests.SelectScene(Program, "Storm")
            EditorJobTests.SelectScene(Program, "Arrival")
            Pick(Program.Main.ListCharUsed, "Tom", "Mary")
            RightClick(Program.Main.ListCharUsed, Program.Main.ctxRemoveFromScene)
            Assert.Equal("Ann", Program.Project.CharByID(Arrival.ViewPointID).Title)
            Assert.Equal(1, Arrival.CharCount)
            ' The location context menu opens the location editor for the selected row. Renaming
            ' there changes the project's location itself.
            Pick(Program.Main.ListLocUsed, "Harbour")
            Program.Answer(Of yWriter6.frmEditLocation)(Sub(f)
                                                           f.txtName.Text = "Old Harbour"
                                                           ProgramWindow.Press(f, "OK")
                                                       End Sub)
            RightClick(Program.Main.ListLocUsed, Program.Main.ctxEditListItem)
            Assert.Equal("Old Harbour", Program.Project.Locations.Cast(Of clsLocation).First.Title)
            ' The same row is still selected after the edit, so this removal takes Old Harbour off
            ' Arrival.
            RightClick(Program.Main.ListLocUsed, Program.Main.ctxRemoveFromScene)
            Assert.Equal(0, Arrival.LocationCount)
        End Using
    End Sub

    <Fact>
    Public Sub RecordsDraggedBetweenTheAllAndUsedListsJoinAndLeaveTheScenes()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Storm As clsScene = EditorJobTests.SelectScene(Program, "Storm")
            Dim Main As yWriter6.frmMain = Program.Main
            Pick(Main.ListCharAll, "Tom", "Ann")
            ' Dragging from the all list to the used list with Copy attaches both selected
            ' characters to the scene selected in the main window.
            Drag(Main, "DraggingChar", Main.ListCharAll, Main.ListCharUsed, DragDropEffects.Copy)
            Assert.Equal(2, Storm.CharCount)
            Pick(Main.ListItemsAll, "Lantern")
            Drag(Main, "DraggingItems", Main.ListItemsAll, Main.ListItemsUsed, DragDropEffects.Copy)
            Assert.Equal(1, Storm.ItemCount)
            ' A character dragged onto the items is refused (Tom and Lantern share ID 1).
            Pick(Main.ListCharUsed, "Tom")
            ' Tom is dragged with the character flag onto the items list. The drop is refused
            ' because of that flag, not because of the ID, so Storm's items are unchanged.
            Drag(Main, "DraggingChar", Main.ListCharUsed, Main.ListItemsAll, DragDropEffects.Move)
            Assert.Equal(1, Storm.ItemCount)
            Pick(Main.ListItemsUsed, "Lantern")
            ' Dragging from the used list back to the all list with Move detaches the item. The
            ' used list is rebuilt empty.
            Drag(Main, "DraggingItems", Main.ListItemsUsed, Main.ListItemsAll, DragDropEffects.Move)
            Assert.Equal(0, Storm.ItemCount)
            Assert.Empty(Main.ListItemsUsed.Items)
            Pick(Main.ListCharUsed, "Tom")
            Drag(Main, "DraggingChar", Main.ListCharUsed, Main.ListCharAll, DragDropEffects.Move)
            Assert.Equal({"Ann"}, Main.ListCharUsed.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            ' A location dragged onto the characters is refused.
            Pick(Main.ListLocAll, "Harbour")
            ' A location dragged onto the used characters list with the location flag is refused.
            ' No character is added, and no location is attached either.
            Drag(Main, "DraggingLoc", Main.ListLocAll, Main.ListCharUsed, DragDropEffects.Copy)
            Assert.Equal(1, Storm.CharCount)
            Assert.Equal(0, Storm.LocationCount)
            ' The scene editor's lists do the same for its scene.
            Main.mnuEditScene.PerformClick()
            ProgramWindow.Wait(300)
            Dim Editor As yWriter6.frmEditor = OpenEditor()
            Pick(Editor.ListCharAll, "Tom")
            Drag(Editor, "DraggingChar", Editor.ListCharAll, Editor.ListCharUsed, DragDropEffects.Copy)
            Assert.Equal(2, Storm.CharCount)
            Pick(Editor.ListCharUsed, "Ann")
            Drag(Editor, "DraggingChar", Editor.ListCharUsed, Editor.ListCharAll, DragDropEffects.Move)
            ' Removing Ann, the viewpoint here, in the editor leaves Tom as the viewpoint, as in
            ' the main window's used list.
            Assert.Equal("Tom", Program.Project.CharByID(Storm.ViewPointID).Title)
            Assert.Equal(1, Storm.CharCount)
            Editor.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RecordsNamedInTheScenesAreAttachedWhenTheUserAgrees()
        Using Program As New ProgramWindow(MakeNovel())
            ' The AKA strings and the new location give the automatic attach commands names to
            ' find in the scene texts. Tom's AKA "town" is declined below.
            Program.Project.Items.Cast(Of clsItem).First.AKA = "lantern"
            Program.Project.LocationByID(Program.Project.AddNewLocation()).Title = "quay"
            Program.Project.CharByID(Program.Project.Chars.Cast(Of clsCharacter).First.ID).AKA = "town"
            ' Answering No to the characters' prompt attaches nothing, which is why Storm still
            ' has no characters afterwards.
            Program.AnswerMessage("attach characters", "No")
            Program.Main.AutomaticallyAddCharactersToScenesToolStripMenuItem.PerformClick()
            Program.AnswerMessage("attach items", "Yes")
            Program.Main.AutomaticallyAddItemsToScenesToolStripMenuItem.PerformClick()
            Program.AnswerMessage("attach locations", "Yes")
            Program.Main.AutomaticallyAddLocationsToScenesToolStripMenuItem.PerformClick()
            Dim Scenes = Program.Project.Scenes.Cast(Of clsScene).ToDictionary(Function(s) s.Title)
            Assert.Equal(0, Scenes("Storm").CharCount)
            Assert.Equal(1, Scenes("Escape").ItemCount)
            ' Escape's location at index 1 is the new "quay" location, matched by its title in the
            ' text. Arrival ends with one location.
            Assert.Equal("quay", Program.Project.LocationByID(Scenes("Escape").LocationIDByIndex(1)).Title)
            Assert.Equal(1, Scenes("Arrival").LocationCount)
        End Using
    End Sub

    <Fact>
    Public Sub ViewpointWordsAndScenesPerCharacterAreShown()
        Using Program As New ProgramWindow(MakeNovel())
            Program.Main.mnuWordsPerCharacter.PerformClick()
            Program.Main.mnuScenesPerCharacter.PerformClick()
            ProgramWindow.Wait(200)
            ' The percentages are shares of the 21 words counted in total, 7 / 21 = 33.33% for Tom
            ' and 8 / 21 = 38.10% for Ann. The message also says unused scenes are left out.
            Assert.Contains(Program.Messages, Function(m) m.Contains("Tom: 7 (33.33%)") AndAlso m.Contains("Ann: 8 (38.10%)") AndAlso m.Contains("Does not include unused scenes"))
            ' The scenes report gives each viewpoint character 1 of 3 scenes, 33.33%.
            Assert.Contains(Program.Messages, Function(m) m.Contains("Tom: 1 (33.33%)") AndAlso m.Contains("Ann: 1 (33.33%)"))
        End Using
    End Sub

    <Fact>
    Public Sub ProjectNotesAreWrittenEditedDiscardedAndRenamed()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Main As yWriter6.frmMain = Program.Main
            ' A title of only a space is refused with one message, and the notes stay at the
            ' novel's single Idea.
            NewNote(Main, " ")
            ProgramWindow.Wait(200)
            Assert.Single(Program.Messages)
            Assert.Equal({"Idea"}, Titles(Program.Project.Notes))
            NewNote(Main, "Plot", "Three acts.")
            Assert.Equal({"Idea", "Plot"}, Titles(Program.Project.Notes))
            Assert.Equal("Three acts.", Program.Project.Notes.Cast(Of clsNote).Last.DescText)
            ' Edit makes the editor writable. Discard puts back the saved text, "Three acts.",
            ' instead of the typed one.
            Main.cmdEditProjectNote.PerformClick()
            Main.txtNoteEditor.Text = "Two acts."
            Main.cmdDiscardProjectNote.PerformClick()
            Assert.Equal("Three acts.", Main.txtNoteEditor.Text)
            Main.cmdEditProjectNote.PerformClick()
            Main.txtNoteEditor.Text = "Four acts."
            Main.cmdSaveProjectNote.PerformClick()
            Assert.Equal("Four acts.", Program.Project.Notes.Cast(Of clsNote).Last.DescText)
            ' Saving ends the edit, so the editor is read-only again.
            Assert.True(Main.txtNoteEditor.ReadOnly)
            Dim Rename As MethodInfo = GetType(ListView).GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' Label edits are sent through the protected OnAfterLabelEdit on row 1. An empty label
            ' is ignored, and a non-empty one renames the note at that index.
            Rename.Invoke(Main.ListNotes, {New LabelEditEventArgs(1, "")})
            Rename.Invoke(Main.ListNotes, {New LabelEditEventArgs(1, "Outline")})
            Assert.Equal({"Idea", "Outline"}, Titles(Program.Project.Notes))
        End Using
    End Sub

    <Fact>
    Public Sub NotesAreReorderedByDragAndDeleted()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Main As yWriter6.frmMain = Program.Main
            NewNote(Main, "Plot")
            NewNote(Main, "Ending")
            Pick(Main.ListNotes, "Ending")
            ' The drop point is 2 pixels inside the first row's bounds, turned into screen
            ' coordinates, so the drop lands on Idea's row.
            Dim Target As Drawing.Rectangle = Main.ListNotes.Items(0).Bounds
            Dim Spot As Drawing.Point = Main.ListNotes.PointToScreen(New Drawing.Point(Target.X + 2, Target.Y + 2))
            Drag(Main, "DraggingNote", Main.ListNotes, Main.ListNotes, DragDropEffects.Move, Spot)
            ' Ending moves in front of the row it was dropped on. The project's note order and the
            ' list's rows stay in step.
            Assert.Equal({"Ending", "Idea", "Plot"}, Titles(Program.Project.Notes))
            Assert.Equal({"Ending", "Idea", "Plot"}, Main.ListNotes.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Pick(Main.ListNotes, "Idea")
            Program.AnswerMessage("Delete the selected note", "No")
            ' Answering No to the delete question keeps Idea.
            Main.DeleteNoteToolStripMenuItem.PerformClick()
            Pick(Main.ListNotes, "Idea", "Plot")
            Program.AnswerMessage("Delete the selected note", "Yes")
            ' The Delete key, sent through the protected OnKeyDown, deletes every selected note
            ' after one Yes. That leaves only Ending in both the project and the list.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.ListNotes, {New KeyEventArgs(Keys.Delete)})
            Assert.Equal({"Ending"}, Titles(Program.Project.Notes))
            Assert.Equal(1, Main.ListNotes.Items.Count)
        End Using
    End Sub

    Private Shared Function Field(ByVal Owner As Object, ByVal Name As String) As Object
        ' Reads a private instance field by reflection. It is used to inspect internal state such
        ' as the storyboard's rows and card size and the chart's data.
        Return Owner.GetType.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Owner)
    End Function

    Private Shared Sub Mouse(ByVal Target As Control, ByVal Method As String, ByVal X As Integer, ByVal Y As Integer)
        ' Raises a protected mouse handler by name with a left-button event at the given client
        ' point, one click, no wheel.
        GetType(Control).GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
    End Sub

    <Fact>
    Public Sub StoryboardShowsViewsSizesAndFontAndMovesACardByDrag()
        Using Program As New ProgramWindow(MakeNovel())
            ' Adding Mary gives the board one row per character plus the no-viewpoint row: 1 + 3 =
            ' 4 rows.
            Program.Project.CharByID(Program.Project.AddNewChar()).Title = "Mary"
            Program.Main.mnuStoryboard.PerformClick()
            ProgramWindow.Wait(300)
            Dim Board As yWriter6.frmStoryBoard = Application.OpenForms.OfType(Of yWriter6.frmStoryBoard).Last(Function(f) f.Visible)
            Dim Rows = Function() CType(Field(Board, "colRows"), Collection).Count
            Assert.Equal(4, Rows())
            Board.ViewpointOnlyToolStripMenuItem.PerformClick()
            ' Viewpoint-only drops the rows of characters without a viewpoint scene, here Mary's,
            ' leaving 3.
            Assert.Equal(3, Rows())
            Board.AllCharactersToolStripMenuItem.PerformClick()
            Board.SmallerToolStripMenuItem.PerformClick()
            ' Small cards are 114 pixels apart from x 94: x 180 is on Arrival's card, Tom's scene.
            Mouse(Board.picStoryBoard, "OnMouseMove", 180, 180)
            ' The status strip shows the character of the card under the mouse. The mouse is only
            ' moved, not pressed.
            Assert.Contains("Tom", Board.tssChar.Text)
            Board.Close()
            Program.Main.mnuStoryboard.PerformClick()
            ProgramWindow.Wait(300)
            Board = Application.OpenForms.OfType(Of yWriter6.frmStoryBoard).Last(Function(f) f.Visible)
            ' The small size chosen earlier is kept when the board is reopened. The card width
            ' reads 100, and the menu item stays checked.
            Assert.Equal(100, CInt(Field(Board, "CardWidth")))
            Board.ViewToolStripMenuItem.ShowDropDown()
            Assert.True(Board.SmallerToolStripMenuItem.Checked)
            Board.ViewToolStripMenuItem.HideDropDown()
            Board.NormalToolStripMenuItem.PerformClick()
            Program.Answer(Of yWriter6.frmPickFont)(Sub(f)
                                                       f.cmbFont.Text = "DejaVu Sans"
                                                       f.cmbFontSize.Text = "10"
                                                       ProgramWindow.Press(f, "OK")
                                                   End Sub)
            Board.SelectFontToolStripMenuItem.PerformClick()
            ' The chosen font size is applied to the card font. The size is compared as a whole
            ' number of points.
            Assert.Equal(10, CInt(CType(Field(Board, "CardFont"), Drawing.Font).Size))
            ' Cards are 164 pixels apart from x 94 and rows 130 apart from y 40: x 75 + 164c is on
            ' the card in column c, and y 100 + 130(r - 1) in row r. Row 1 is "no viewpoint",
            ' then Tom, Ann, Mary. Arrival (Tom) is dragged onto Escape in Ann's row; the board
            ' stays in view while it moves.
            Dim Picture As Control = Board.picStoryBoard
            ' Column 1 is at x 75 + 164 = 239 and row 2 is at y 100 + 130 = 230, which is
            ' Arrival's card in Tom's row. A move comes before the press because a press picks the
            ' card under the last mouse position.
            Mouse(Picture, "OnMouseMove", 75 + 164, 230)
            Mouse(Picture, "OnMouseDown", 75 + 164, 230)
            ' While a card is held, the board image is redrawn at the picture box's visible width,
            ' which keeps the board in view.
            Assert.Equal(Picture.ClientSize.Width, Board.picStoryBoard.Image.Width)
            ' Column 3 is at x 75 + 3 * 164 = 567 and row 3 is at y 100 + 2 * 130 = 360, which is
            ' Escape in Ann's row. The drop changes both the viewpoint and the chapter.
            Mouse(Picture, "OnMouseMove", 75 + 3 * 164, 360)
            Mouse(Picture, "OnMouseUp", 75 + 3 * 164, 360)
            Dim Arrival As clsScene = Program.Project.Scenes.Cast(Of clsScene).First(Function(s) s.Title = "Arrival")
            Dim Chapter2 As clsChapter = Program.Project.Chapters.Cast(Of clsChapter).Last
            Assert.Equal("Ann", Program.Project.CharByID(Arrival.ViewPointID).Title)
            ' Arrival now belongs to chapter 2 and sits at index 1 of its scenes, after Escape.
            Assert.Equal(Chapter2.ID, Arrival.BelongsToChID)
            Assert.Equal(Arrival.ID, Chapter2.SceneIDByIndex(1))
            ' A card dropped below the rows stays where it was: Storm, now first, without a viewpoint.
            Mouse(Picture, "OnMouseMove", 75 + 164, 100)
            Mouse(Picture, "OnMouseDown", 75 + 164, 100)
            Mouse(Picture, "OnMouseMove", 75 + 164, 900)
            Mouse(Picture, "OnMouseUp", 75 + 164, 900)
            ' Chapter 1 still holds Storm alone, and Storm still has no viewpoint.
            Assert.Equal(1, Program.Project.Chapters.Cast(Of clsChapter).First.SceneCount)
            Assert.Equal(0, Program.Project.Scenes.Cast(Of clsScene).First(Function(s) s.Title = "Storm").ViewPointID)
            ' The card menu edits the scene under the mouse.
            Mouse(Picture, "OnMouseMove", 75 + 164, 100)
            Board.EditSelectedSceneToolStripMenuItem.PerformClick()
            ProgramWindow.Wait(300)
            Dim Editor As yWriter6.frmEditor = OpenEditor()
            Assert.Equal("Storm", Editor.txtTitle.Text)
            Editor.Close()
            Board.Close()
            ' With no characters, the "no viewpoint" row still gets its colour bar, seen in the
            ' gap before the first card.
            For Each Character As clsCharacter In Program.Project.Chars.Cast(Of clsCharacter).ToList
                Program.Project.Chars.RemoveByID(Character.ID)
            Next
            Program.Main.mnuStoryboard.PerformClick()
            ProgramWindow.Wait(300)
            Board = Application.OpenForms.OfType(Of yWriter6.frmStoryBoard).Last(Function(f) f.Visible)
            ' Point x 85, y 100 is in the gap left of the first card at x 94. The pixel there must
            ' be the row's colour bar even when no character rows exist.
            Assert.Equal(Lorbeto.cColours.BlueInk.ToArgb, CType(Board.picStoryBoard.Image, Drawing.Bitmap).GetPixel(85, 100).ToArgb)
            Board.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SceneListWindowChangesStatusMovesScenesEditsAndPrints()
        Using Program As New ProgramWindow(MakeNovel())
            Program.Main.mnuSceneList.PerformClick()
            Dim List As yWriter6.frmSceneList = Application.OpenForms.OfType(Of yWriter6.frmSceneList).Last(Function(f) f.Visible)
            ' Each row is written as its text (the chapter) and sub-item 8 (the scene title), so
            ' order and chapter membership can be checked together.
            Dim Rows = Function() List.ListScenes.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "/" & i.SubItems(8).Text).ToArray
            Assert.Equal({"Chapter 1/Arrival", "Chapter 1/Storm", "Chapter 2/Escape"}, Rows())
            Pick(List.ListScenes, "Chapter 1")
            ' The chosen status is the combo box index plus one: index 2 gives status 3 on both
            ' chapter 1 scenes, and Escape stays at 1.
            List.cmbStatus.SelectedIndex = 2
            List.cmdChangeSelected.PerformClick()
            Assert.Equal({3, 3, 1}, Program.Project.Scenes.Cast(Of clsScene).Select(Function(c) c.Status))
            Pick(List.ListScenes, "Chapter 2")
            Dim Arrival As Drawing.Rectangle = List.ListScenes.Items(0).Bounds
            ' Escape is dropped 2 pixels inside Arrival's row. It moves into chapter 1 ahead of
            ' Arrival and leaves chapter 2 empty.
            Drag(List, "DraggingScenes", List.ListScenes, List.ListScenes, DragDropEffects.Move, List.ListScenes.PointToScreen(New Drawing.Point(Arrival.X + 2, Arrival.Y + 2)))
            Assert.Equal({"Chapter 1/Escape", "Chapter 1/Arrival", "Chapter 1/Storm"}, Rows())
            Assert.Equal(0, Program.Project.Chapters.Cast(Of clsChapter).Last.SceneCount)
            ' After the move, Storm is row 2, and the double-click opens the editor on the focused
            ' row.
            List.ListScenes.FocusedItem = List.ListScenes.Items(2)
            DoubleClick(List.ListScenes)
            ProgramWindow.Wait(300)
            Dim Editor As yWriter6.frmEditor = OpenEditor()
            Assert.Equal("Storm", Editor.txtTitle.Text)
            Editor.Close()
            Dim Report As String = Path.Combine(Path.GetTempPath, "Reports", "Scene List.html")
            ' The old report is deleted first, so the text read back must come from this print.
            ' The report is written to a Reports folder under the temp path.
            File.Delete(Report)
            List.cmdPrint.PerformClick()
            Assert.Contains("Novel by A. Writer", File.ReadAllText(Report))
            Assert.Contains("Escape", File.ReadAllText(Report))
            ' Report windows are found by type name and copied with ToList before closing, because
            ' closing changes OpenForms.
            For Each Shown As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "frmReport").ToList
                Shown.Close()
            Next
            List.cmdExit.PerformClick()
            ' Exit hides the window instead of disposing it, so it is disposed here by hand.
            Assert.False(List.Visible)
            List.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SceneGridListsEachSceneUnderItsChapter()
        Using Program As New ProgramWindow(MakeNovel())
            Program.Answer(Of yWriter6.frmSceneGrid)(Sub(f)
                                                        ' Cell 0 holds each scene's chapter, one row per
                                                        ' scene. The grid's empty new-row line is skipped.
                                                        Assert.Equal({"Chapter 1", "Chapter 1", "Chapter 2"}, f.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                                                        f.Close()
                                                    End Sub)
            Program.Main.mnuSceneGrid.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub TensionChartDrawsTheUsedScenesRatings()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Scenes As clsScene() = Program.Project.Scenes.Cast(Of clsScene).ToArray
            ' Field(2) carries the tension rating. Storm's 9 must not appear because Storm is
            ' marked unused, so the chart's data is 2 then 7.
            Scenes(0).Field(2) = 2
            Scenes(1).Field(2) = 9
            Scenes(1).Unused = True
            Scenes(2).Field(2) = 7
            Dim Drawn As Drawing.Bitmap = Nothing
            Program.Answer(Of yWriter6.frmChart)(Sub(f)
                                                    Assert.Equal({2, 7}, CType(Field(f, "Tension"), List(Of Integer)))
                                                    ' The chart is copied to a bitmap inside the answer,
                                                    ' while the form still exists. The pixel check
                                                    ' happens after it closes.
                                                    Drawn = New Drawing.Bitmap(f.picChart.Width, f.picChart.Height)
                                                    f.picChart.DrawToBitmap(Drawn, New Drawing.Rectangle(0, 0, Drawn.Width, Drawn.Height))
                                                    ProgramWindow.Press(f, "Close")
                                                End Sub)
            Program.Main.mnuChart.PerformClick()
            ' The line starts at the left axis at rating 2 of 10.
            Dim H As Integer = Drawn.Height - 60
            Assert.Equal(Drawing.Color.Red.ToArgb, Drawn.GetPixel(30, 30 + H - CInt(2 * H / 10)).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub WordUsageCountsTheWordsOfUsedScenes()
        Using Program As New ProgramWindow(MakeNovel())
            Program.Project.Scenes.Cast(Of clsScene).First(Function(s) s.Title = "Storm").Unused = True
            Dim Counted As String() = Nothing
            Program.Answer(Of yWriter6.frmWordCount)(Sub(f)
                                                        ' Each row is turned into word=count from sub-item
                                                        ' 1. Row 0 is the most frequent word.
                                                        Counted = f.ListWords.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "=" & i.SubItems(1).Text).ToArray
                                                        ProgramWindow.Press(f, "Close")
                                                    End Sub)
            Program.Main.mnuWordUsageCount.PerformClick()
            ' With Storm unused, its words are not counted: "the" still leads with 3, and "storm"
            ' does not appear once.
            Assert.Equal("the=3", Counted(0))
            Assert.Contains("lantern=1", Counted)
            Assert.DoesNotContain("storm=1", Counted)
        End Using
    End Sub

    <Fact>
    Public Sub WordTargetWorksOutTheDailyWordsAndIsSaved()
        Using Program As New ProgramWindow(MakeNovel())
            ' An end date ten days from today is fixed here so the answered date picker and the
            ' later check agree.
            Dim EndDate As Date = Date.Today.AddDays(10)
            Script(Of yWriter6.frmWordTarget)(Program, Sub(f)
                                                           ' The project count of 21 is the novel's words. A
                                                           ' zero target makes the window ask for a target
                                                           ' instead of working out a rate.
                                                           Assert.Equal("21", f.lblProjCount.Text)
                                                           f.txtWordsToWrite.Text = "0"
                                                           Assert.Equal("Need a TARGET word count", f.lblStatus.Text)
                                                           f.txtWordsToWrite.Text = "1000"
                                                           ' The end-date label opens a date dialog on Click.
                                                           ' Cancelling it leaves the default span of 30 days.
                                                           Program.Answer(Of SJVars.frmDateTime)(Sub(d) ProgramWindow.Press(d, "Cancel"))
                                                           Click(f.lblEndDate)
                                                           Assert.Equal("30", f.lblNumDays.Text)
                                                           Program.Answer(Of SJVars.frmDateTime)(Sub(d)
                                                                                                     ProgramWindow.AllControls(d).OfType(Of DateTimePicker).Single.Value = EndDate
                                                                                                     ProgramWindow.Press(d, "OK")
                                                                                                 End Sub)
                                                           Click(f.lblEndDate)
                                                           ' For 1000 − 21 = 979 words over 10 days, 97.9 per
                                                           ' day is shown rounded up to 98.
                                                           Assert.Equal("10", f.lblNumDays.Text)
                                                           Assert.Equal("98", f.lblWordsPerDay.Text)
                                                           Assert.Equal("You need to write 979 more words", f.lblStatus.Text)
                                                           ProgramWindow.Press(f, "Save")
                                                       End Sub)
            Program.Main.mnuWordTarget.PerformClick()
            Done()
            Assert.Equal(1000, Program.Project.WordTarget)
            ' Only the date part of the saved end date is compared, so a time of day stored with
            ' it does not matter.
            Assert.Equal(EndDate, Program.Project.WordTargetEndDate.Date)
            Program.Answer(Of yWriter6.frmWordTarget)(Sub(f)
                                                         ' Changing the target and leaving with Cancel keeps
                                                         ' the saved 1000.
                                                         f.txtWordsToWrite.Text = "5"
                                                         ProgramWindow.Press(f, "Cancel")
                                                     End Sub)
            Program.Main.mnuWordTarget.PerformClick()
            Assert.Equal(1000, Program.Project.WordTarget)
        End Using
    End Sub

    <Fact>
    Public Sub DailyLogShowsTodaysWordsMovesThemToYesterdayAndCopiesTheTable()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Today As String = Format(Date.Today, "yyyy-MM-dd")
            Dim Yesterday As String = Format(Date.Today.AddDays(-1), "yyyy-MM-dd")
            Script(Of yWriter6.frmWordLog)(Program, Sub(f)
                                                        ' Rows are joined as date, then the two counts, and
                                                        ' sorted as text. The ISO dates make yesterday come
                                                        ' before today.
                                                        Dim Rows = Function() f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text & " " & i.SubItems(2).Text).OrderBy(Function(r) r).ToArray
                                                        Assert.Equal({Today & " 21 21"}, Rows())
                                                        Program.AnswerMessage("move today's wordcount", "Yes")
                                                        ' After Yes, today's 21 words move to yesterday's
                                                        ' row and today's second count restarts at 0.
                                                        ProgramWindow.Press(f, "Reset Today's Count")
                                                        Assert.Equal({Yesterday & " 21 21", Today & " 21 0"}, Rows())
                                                        ProgramWindow.Press(f, "Copy to clipboard")
                                                        ' The copied table is tab-separated, one row per
                                                        ' line, and contains today's reset row.
                                                        Assert.Contains(Today & vbTab & "21" & vbTab & "0", Clipboard.GetText)
                                                        ProgramWindow.Press(f, "Close")
                                                    End Sub)
            Program.Main.tsmDailyLog.PerformClick()
            Done()
        End Using
    End Sub

    ''' <summary>
    ''' Runs a Tools menu handler whose item only a registered user sees (registration always refuses
    ''' here), as the item's click would.
    ''' </summary>
    Private Shared Sub ClickHidden(ByVal Main As yWriter6.frmMain, ByVal Item As ToolStripItem)
        ' Asserts first that the item is hidden. The handler is then found by the name pattern
        ' item name plus "_Click" and called with the item as sender, as a click would call it.
        Assert.False(Item.Available)
        GetType(yWriter6.frmMain).GetMethod(Item.Name & "_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, {Item, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub GlobalVariablesAreEditedAndWrittenAtOnce()
        Using Program As New ProgramWindow(MakeNovel())
            ' The first variable is added with Add/Update. The second is only typed and then kept
            ' by Okay, so Okay also stores a pending entry.
            Script(Of yWriter6.frmEditVariables)(Program, Sub(f)
                                                              Assert.Equal("Global variables", f.Text)
                                                              f.txtVariable.Text = "Hero"
                                                              f.txtValue.Text = "Tom Baker"
                                                              ProgramWindow.Press(f, "Add/Update")
                                                              f.txtVariable.Text = "Villain"
                                                              f.txtValue.Text = "Ann"
                                                              ProgramWindow.Press(f, "Okay")
                                                          End Sub)
            ClickHidden(Program.Main, Program.Main.GlobalVariablesToolStripMenuItem)
            Done()
            ' GlobalVars.XML in the program's data folder is written when the window closes, with
            ' no project save needed.
            Dim Written As String = File.ReadAllText(Path.Combine(Program.DataPath, "GlobalVars.XML"))
            Assert.Contains("Hero", Written)
            Assert.Contains("Tom Baker", Written)
            Assert.Contains("Villain", Written)
            ' A deletion is kept whether the window is left with Cancel or with Okay.
            For Each Deletion As String() In {New String() {"Hero", "Cancel"}, New String() {"Villain", "Okay"}}
                Script(Of yWriter6.frmEditVariables)(Program, Sub(f)
                                                                  ' The selection is cleared before the index is set,
                                                                  ' so only the named variable is deleted.
                                                                  f.ListVar.SelectedItems.Clear()
                                                                  f.ListVar.SelectedIndex = f.ListVar.FindStringExact(Deletion(0))
                                                                  ProgramWindow.Press(f, "Delete Selected")
                                                                  ProgramWindow.Press(f, Deletion(1))
                                                              End Sub)
                ClickHidden(Program.Main, Program.Main.GlobalVariablesToolStripMenuItem)
                Done()
                Assert.DoesNotContain(Deletion(0), File.ReadAllText(Path.Combine(Program.DataPath, "GlobalVars.XML")))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ProjectVariablesAreKeptWithTheProject()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Script(Of yWriter6.frmEditVariables)(Program, Sub(f)
                                                              Assert.Equal("Project variables", f.Text)
                                                              ' A name of only a space is refused by Add/Update,
                                                              ' and the list stays empty.
                                                              f.txtVariable.Text = " "
                                                              ProgramWindow.Press(f, "Add/Update")
                                                              Assert.Equal(0, f.ListVar.Items.Count)
                                                              f.txtVariable.Text = "Town"
                                                              f.txtValue.Text = "Port Evan"
                                                              f.chkConditional.Checked = True
                                                              ' Condition index 4 is stored on the variable as
                                                              ' Tags "1", with its text in AKA, as the reloaded
                                                              ' values below show.
                                                              f.cmbCond.SelectedIndex = 4
                                                              ProgramWindow.Press(f, "Okay")
                                                          End Sub)
            ClickHidden(Program.Main, Program.Main.ProjectVariablesToolStripMenuItem)
            Done()
            ' Project variables live in the project, so the project is saved before reloading. The
            ' single variable is then read back from the file.
            Program.Main.mnuSaveProj.PerformClick()
        End Using
        Dim Saved As clsProject = Reload(ProjectFile)
        Dim Town As clsVar = Saved.cVars.Cast(Of clsVar).Single
        Assert.Equal("Town", Town.Title)
        ' The value is checked with Contains because the stored description may hold more than the
        ' typed value.
        Assert.Contains("Port Evan", Town.DescText)
        Assert.Equal("1", Town.Tags)
        Assert.Equal("Only when exporting to Html", Town.AKA)
        Saved.UnlockProject(ProjectFile)
    End Sub

    <Fact>
    Public Sub CharacterListAddsEditsAndDeletes()
        Using Program As New ProgramWindow(MakeNovel())
            Script(Of yWriter6.frmList)(Program,
                Sub(f)
                    ' The character list opens from the edit menu with the novel's two characters,
                    ' in order.
                    Assert.Equal({"Tom", "Ann"}, f.ListItems.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                    Program.Answer(Of yWriter6.frmEditCharacter)(Sub(c)
                                                                    c.txtShortName.Text = "Mary"
                                                                    ProgramWindow.Press(c, "OK")
                                                                End Sub)
                    ProgramWindow.Press(f, "New")
                    ' The wait lets the list refresh after the edit dialog closes, so the count
                    ' includes Mary.
                    ProgramWindow.Wait(300)
                    Assert.Equal(3, f.ListItems.Items.Count)
                    ' Row 1 is Ann. Delete removes the selected row after the confirmation is
                    ' answered Yes.
                    f.ListItems.Items(1).Selected = True
                    Program.AnswerMessage("Are you sure", "Yes")
                    ProgramWindow.Press(f, "Delete")
                    ProgramWindow.Press(f, "OK")
                End Sub)
            Program.Main.mnuEditChar.PerformClick()
            Done()
            ' Ann is gone and Mary was appended after Tom, so the project holds Tom then Mary.
            Assert.Equal({"Tom", "Mary"}, Titles(Program.Project.Chars))
        End Using
    End Sub
End Class
