' Connects the main window's list views by drag and drop, so that characters, locations and items
' can be attached to or detached from every scene selected in ListScenes. Each drag begins in an
' ItemDrag handler that calls DragStart. DragStart sets one form-level Dragging flag, packs the
' dragged rows' Tag values into a string array, and clears the flags again once DoDragDrop
' returns. DragOver handlers read those flags to refuse drags of another kind and pick Copy or
' Move. DragDrop handlers check that effect, then add (Copy) or remove (Move) by ID on each
' selected scene and call TriggerSaveEvent. The rest refreshes scene and chapter rows, enables
' context-menu entries from selection and lock state, clears scene fields, prints notes and
' rewrites scene fonts.
Imports System.ComponentModel
Imports SJVars.clsShared
Imports Lorbeto
Imports yW5Lib

Partial Friend Class frmMain
    Inherits Form

    Private Sub ListLocAll_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListLocAll.DragOver
        Try
            ' The flag is set only while DragStart is running a location drag, so rows dragged
            ' from other lists are refused here.
            If DraggingLoc = False Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then e.Effect = DragDropEffects.Move
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListLocAll_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListLocAll.ItemDrag
        ' This source offers only Copy, so it can be dropped only where DragOver sets Copy, which
        ' here means the Used lists that add to scenes.
        If e.Button = MouseButtons.Left Then DragStart(ListLocAll, DraggingLoc, DragDropEffects.Copy)
    End Sub

    Private Sub ListLocUsed_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListLocUsed.DragDrop
        On Error GoTo HandleErr
        Dim LocKeys As String()
        Dim i As Integer
        Dim Sc As clsScene
        Dim li As ListViewItem
        ' The effect here is the last one DragOver chose; only a Copy drop from ListLocAll is
        ' acted on.
        If e.Effect <> DragDropEffects.Copy Then Exit Sub
        e.Effect = DragDropEffects.None
        ' The data is the string array of location Tag values built by DragStart, for example
        ' {"3","7"} when two rows are dragged.
        LocKeys = e.Data.GetData(DataFormats.StringFormat)
        ' Each row's Tag holds its scene ID, so every location key is added to every selected
        ' scene. Two scenes and two keys give four AddLocationByID calls and two save events.
        For Each li In ListScenes.SelectedItems
            Sc = cProject.SceneByID(li.Tag)
            For i = 0 To LocKeys.Length - 1
                Sc.AddLocationByID(LocKeys(i))
            Next
            Sc.TriggerSaveEvent()
        Next
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        ' Resume Next continues after the failing statement, so one bad key or scene is logged and
        ' the rest of the loop still runs.
        Resume Next
    End Sub

    Private Sub ListLocUsed_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListLocUsed.DragOver
        Try
            ' Dropping onto the used list needs at least one scene row, because the drop handler
            ' works on the selected scenes.
            If DraggingLoc = False Or ListScenes.Items.Count = 0 Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListItemsUsed_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListItemsUsed.DragDrop
        Dim ItemKeys As String()
        Dim i As Integer
        Dim Sc As clsScene
        Dim li As ListViewItem

        Try
            If e.Effect <> DragDropEffects.Copy Then Exit Sub
            ItemKeys = e.Data.GetData(DataFormats.StringFormat)
            ' Each selected scene receives every dragged item ID, then raises its save event once
            ' after all of them are added.
            For Each li In ListScenes.SelectedItems
                Sc = cProject.SceneByID(li.Tag)
                For i = 0 To ItemKeys.Length - 1
                    Sc.AddItemByID(ItemKeys(i))
                Next
                Sc.TriggerSaveEvent()
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub ListItemsUsed_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListItemsUsed.DragOver
        Try
            ' Only an item drag started by DragStart is accepted, and only while scenes are
            ' listed.
            If DraggingItems = False Or ListScenes.Items.Count = 0 Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListCharUsed_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListCharUsed.DragDrop
        On Error GoTo HandleErr
        Dim CharKeys As String()
        Dim i As Integer
        Dim Sc As clsScene
        Dim li As ListViewItem
        If e.Effect <> DragDropEffects.Copy Then Exit Sub
        e.Effect = DragDropEffects.None
        ' The character IDs come as strings from the Tag values packed by DragStart.
        CharKeys = e.Data.GetData(DataFormats.StringFormat)
        For Each li In ListScenes.SelectedItems
            Sc = cProject.SceneByID(li.Tag)
            For i = 0 To CharKeys.Length - 1
                Sc.AddCharByID(CharKeys(i))
            Next
            Sc.TriggerSaveEvent()
        Next
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub ListCharUsed_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListCharUsed.DragOver
        Try
            If DraggingChar = False Or ListScenes.Items.Count = 0 Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListChar_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles ListCharUsed.DoubleClick, ListCharAll.DoubleClick
        Try
            Dim sender As ListView = CType(eventSender, ListView)
            ' A double-click on empty space leaves FocusedItem empty, so nothing is opened.
            If sender.FocusedItem Is Nothing Then Exit Sub
            DisplayedSceneID()
            ' Val turns the Tag into a number, giving 0 if the Tag is not numeric.
            Dim CharID As Integer = CInt(Val(sender.FocusedItem.Tag))
            EditChar(cProject, CharID, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListItemsUsed_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListItemsUsed.ItemDrag
        ' With the default Move effect, this drag can land only on ListItemsAll, whose DragOver
        ' sets Move and whose DragDrop removes items.
        If e.Button = MouseButtons.Left Then DragStart(ListItemsUsed, DraggingItems)
    End Sub

    Private Sub ListItemsAll_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListItemsAll.DragDrop

        On Error GoTo HandleErr

        Dim ItemKeys As String()
        Dim i As Integer
        Dim Sc As clsScene
        Dim li As ListViewItem

        ' Only a Move drop, meaning a drag from ListItemsUsed, removes items from the selected
        ' scenes.
        If e.Effect <> DragDropEffects.Move Then Exit Sub
        ItemKeys = e.Data.GetData(DataFormats.StringFormat)
        For Each li In ListScenes.SelectedItems
            Sc = cProject.SceneByID(li.Tag)
            For i = 0 To ItemKeys.Length - 1
                Sc.RemoveItemByID(ItemKeys(i))
            Next
            Sc.TriggerSaveEvent()
        Next
        ' The used-items list is refilled for the displayed scene so it no longer shows the
        ' removed items.
        cFill.FillItemsInScene(cProject, ListItemsUsed, DisplayedSceneID)
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub ListItemsAll_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListItemsAll.DragOver
        Try
            If DraggingItems = False Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then e.Effect = DragDropEffects.Move
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListItemsAll_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListItemsAll.ItemDrag
        If e.Button = MouseButtons.Left Then DragStart(ListItemsAll, DraggingItems, DragDropEffects.Copy)
    End Sub

    Private Sub ListScenes_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles ListScenes.ItemDrag
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim i As Integer
        Dim li As ListViewItem
        For Each li In ListScenes.SelectedItems
            i = li.Tag
            ' If any selected scene is locked or open in an external editor, the whole drag is
            ' refused.
            If Locked(i) Or cProject.SceneByID(i).EditingExternal Then Exit Sub
        Next
        ' Scenes are dragged with Move, which matches the Move effect ListScenes_DragOver sets for
        ' string data.
        DragStart(ListScenes, DraggingScene, DragDropEffects.Move)
    End Sub

    Private Sub ListScenes_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListScenes.DragOver
        ' Highlight the target and display the cursor
        If DraggingChapter Or DraggingChar Or DraggingItems Or DraggingLoc Or DraggingNote Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        Try
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then
                ' Drag operation is coming from within yW
                Dim hl As New clsListItemHighlight
                e.Effect = DragDropEffects.Move
                ' HighlightTarget is given HighlightedScene so the highlighted rectangle can be
                ' erased later by DragLeave.
                hl.HighlightTarget(e, ListScenes, HighlightedScene)
            ElseIf e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
                ' Drag operation is coming from outside yW
                Dim hl As New clsListItemHighlight
                ' Files dropped from outside the program are offered as Copy, while internal
                ' string data is offered as Move.
                e.Effect = DragDropEffects.Copy
                hl.HighlightTarget(e, ListScenes, HighlightedScene)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListScenes_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ListScenes.DragLeave
        ' Remove highlighting from the previous target
        Try
            ' Only the highlighted rectangle is redrawn, and only when one has been recorded.
            If HighlightedScene <> Rectangle.Empty Then ListScenes.Invalidate(HighlightedScene)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' DraggingWhat is passed ByRef so the caller's own form flag is set for the length of the
    ''' drag.
    ''' </summary>
    Private Sub DragStart(ByRef SourceList As ListView, ByRef DraggingWhat As Boolean, Optional ByVal Effect As DragDropEffects = DragDropEffects.Move)

        ' Generalized routine to start a drag operation

        On Error GoTo HandleErr

        Dim li As ListViewItem
        ' Clearing every flag first means that only the flag for this drag is set during the
        ' DragOver checks.
        ResetDraggingWhat()
        DraggingWhat = True
        ' The array's upper bound is Count - 1. Three selected rows with Tags "4", "9" and "12"
        ' give {"4","9","12"}, and no selection gives an empty array.
        Dim selected(SourceList.SelectedItems.Count - 1) As String
        Dim i As Integer = 0
        For Each li In SourceList.SelectedItems
            selected(i) = li.Tag
            i += 1
        Next
        ' DoDragDrop blocks until the drop finishes or is cancelled, so the following reset runs
        ' only after the whole operation has ended.
        Me.DoDragDrop(New DataObject(DataFormats.StringFormat, selected), Effect)
        ResetDraggingWhat()
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub ListLocUsed_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListLocUsed.ItemDrag
        ' The default Move effect lets this drag drop only on a list whose DragOver sets Move, not
        ' on the Copy-only used lists.
        If e.Button = MouseButtons.Left Then DragStart(ListLocUsed, DraggingLoc)
    End Sub

    Private Sub ListCharAll_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListCharAll.DragDrop
        On Error GoTo HandleErr
        Dim CharKeys As String()
        Dim i As Integer
        Dim Sc As clsScene
        Dim li As ListViewItem
        Dim CharID As Integer
        Dim ScID As Integer
        If e.Effect <> DragDropEffects.Move Then Exit Sub
        CharKeys = e.Data.GetData(DataFormats.StringFormat)
        ' Characters are the outer loop and scenes the inner one. Each scene's row is refreshed
        ' and its save event raised once per removed character.
        For i = 0 To CharKeys.Length - 1
            CharID = CharKeys(i)
            For Each li In ListScenes.SelectedItems
                ScID = li.Tag
                Sc = cProject.SceneByID(ScID)
                Sc.RemoveCharByID(CharID)
                ' The scene row is found by its key, the scene ID as a string, so its displayed
                ' details reflect the removal.
                UpdateListItemFromScene(ListScenes.Items(CStr(ScID)), ScID)
                Sc.TriggerSaveEvent()
            Next
        Next
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub ListCharAll_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListCharAll.DragOver
        Try
            If DraggingChar = False Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then e.Effect = DragDropEffects.Move
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListCharAll_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListCharAll.ItemDrag
        Try
            If e.Button = MouseButtons.Left Then DragStart(ListCharAll, DraggingChar, DragDropEffects.Copy)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListCharUsed_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListCharUsed.ItemDrag
        If e.Button <> MouseButtons.Left Then Exit Sub
        Try
            ' The default Move effect pairs with ListCharAll's Move-only DragOver, so a drop there
            ' removes characters from the selected scenes.
            DragStart(ListCharUsed, DraggingChar)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub UpdateChapterList(ByVal ScID As Integer)
        ' Update the chapter's details in the list with details of the scene
        On Error GoTo HandleErr
        Dim ChID As Integer
        Dim li As ListViewItem
        ' The chapter row is keyed by the ID of the chapter that owns the scene.
        ChID = cProject.SceneByID(ScID).BelongsToChID
        li = ListChapters.Items(CStr(ChID))
        ' A chapter that is not shown in the list has no row, so nothing is updated.
        If li Is Nothing Then Exit Sub
        UpdateListItemFromChapter(li, ChID)
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub UpdateSceneList(ByVal ScID As Integer)
        ' Update the scene details in the list with details from the collection
        On Error GoTo HandleErr
        Dim li As ListViewItem
        ' Rows are keyed by scene ID, so a scene not in the list is skipped.
        If ListScenes.Items.ContainsKey(CStr(ScID)) Then
            li = ListScenes.Items(CStr(ScID))
            ListScenes.BeginUpdate()
            UpdateListItemFromScene(li, ScID)
            ' If the refreshed row is the focused one, the detail panes are redisplayed so they
            ' match the list.
            If li.Focused Then DisplaySelectedScene()
            ListScenes.EndUpdate()
        End If
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub mnuViewLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewLog.Click

        On Error GoTo HandleErr

        ' Pending actions are written to the log before the log file is opened, so the opened file
        ' includes them.
        cLog.WriteActionsToLog()
        cFile.RunFile(cLog.CurrentLogFilename())
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub ctxScenes_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ctxScenes.Opening
        If cOSInfo.IsWine Then Console.WriteLine("Opening ctxScenes")
        Try
            ' Every entry is disabled first. The checks below re-enable only the entries that suit
            ' the project, chapter and scene state.
            cMenuSubs.DisableDropdownItems(ctxScenes)
        Catch ex As Exception
            If cOSInfo.IsWine Then Console.WriteLine(ex.Message)
        End Try
        If cProject.IsEmpty Then Exit Sub
        Try
            ' All status entries are unchecked before the current scene's status is checked below.
            ' Non-menu entries are skipped by the inner Catch.
            For Each objItem As Object In ctxSetStatus.DropDownItems
                Try
                    Dim stripMenuItem As ToolStripMenuItem = objItem
                    stripMenuItem.Checked = False
                Catch inner As Exception
                    ' Probably it wasn't a ToolStripMenuItem
                End Try
            Next
        Catch ex As Exception
            ' Don't bother
        End Try
        Try
            Dim iChID As Integer = SelectedChapterID()
            Dim ScID As Integer = mvarSelectedSceneID
            If cProject.SceneCount > 0 Then
                mnuSetAllSceneFont.Enabled = True
                mnuSceneList.Enabled = True
            End If
            If iChID > 0 Then
                ctxAddNewScene.Enabled = True
                ctxPasteScenesFromClipboard.Enabled = True
            End If
            If ScID > 0 Then
                ' File-based commands are offered only when the project is not a V6 file.
                If cProject.V6File = False Then
                    OpenContainingFolderToolStripMenuItem.Enabled = True
                    ' A locked or externally edited scene offers only the command to finish
                    ' external editing, never a second open.
                    If Locked(ScID) Or cProject.SceneByID(ScID).EditingExternal Then
                        FinishedWithExternalEditorToolStripMenuItem.Enabled = True
                    Else
                        OpenRTFWithDefaultEditorToolStripMenuItem.Enabled = True
                    End If
                End If
                ' Commands that change the scene are enabled only when it is neither locked nor
                ' being edited externally.
                If Locked(ScID) = False And cProject.SceneByID(ScID).EditingExternal = False Then
                    ctxToggleUsed.Enabled = True
                    ctxSetStatus.Enabled = True
                    ctxRemoveSelected.Enabled = True
                    ctxEditSelected.Enabled = True
                End If
                ctxScenesToClipboard.Enabled = True
                tsbCreateScenesAndChaptersFromScene.Enabled = True
                DuplicateThisSceneToolStripMenuItem.Enabled = True
                ' The conversion entry is shown only for scenes that contain YW2 code, and hidden
                ' otherwise.
                If cProject.SceneByID(ScID).ContainsYW2Code Then
                    mnuConvYW2Scn.Visible = True
                    mnuConvYW2Scn.Enabled = True
                Else
                    mnuConvYW2Scn.Visible = False
                End If
                Dim CurStatus As Integer = cProject.SceneByID(ScID).Status
                SetDateToolStripMenuItem.Enabled = True
                Try
                    ' Status entries are named by status number, so a status of 2 checks the entry
                    ' named "2". A missing name is ignored.
                    Dim stripMenuItem As ToolStripMenuItem = ctxSetStatus.DropDownItems(CStr(CurStatus))
                    stripMenuItem.Checked = True
                Catch ex As Exception
                    'Doesn't matter
                End Try
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ClearSceneDetails(ByVal ClearBodyToo As Boolean)
        Try
            LockMainScreenSceneEdits()
            ' Setting the displayed scene ID to 0 marks that no scene is shown in the detail
            ' fields.
            mvarDisplayedSceneID = 0
            ListItemsUsed.Items.Clear()
            ListLocUsed.Items.Clear()
            ListCharUsed.Items.Clear()
            ' Layout is suspended while the fields are cleared, and the Finally block resumes it
            ' even if clearing fails.
            TabControlMain.SuspendLayout()
            ' Callers pass False to keep the body text and clear only the other scene fields.
            If ClearBodyToo Then
                txtBody.Text = ""
            End If
            txtDesc.Text = ""
            txtSceneNotes.Text = ""
            txtSceneTitle.Text = ""
            txtSceneTitle.Tag = ""
            ClearGoalFields()
            TableLayoutGoals.Tag = 0
            txtCharDesc.Text = ""
            txtCharDesc.Tag = ""
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        Finally
            TabControlMain.ResumeLayout()
        End Try
    End Sub

    Private Sub PrintSelectedNotesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles PrintSelectedNotesToolStripMenuItem.Click

        On Error GoTo HandleErr

        ' With no selection the user is told to select notes, and nothing is printed.
        If ListNotes.SelectedItems.Count = 0 Then
            cLang.TransMsgBox("Select one or more notes to print")
            Exit Sub
        End If
        Dim Notes As New Collection
        Dim li As ListViewItem
        For Each li In ListNotes.SelectedItems
            ' Note IDs are taken from each row's Tag as integers and passed to the printer as one
            ' collection.
            Notes.Add(CInt(li.Tag))
        Next
        Dim pn As New clsPrintNotes
        pn.PrintNotes(cProject, Notes)
        pn = Nothing
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub ctxNotes_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ctxNotes.Opening
        ' Every entry starts disabled, and New Note is enabled whenever a project is loaded.
        cMenuSubs.DisableDropdownItems(ctxNotes)
        If cProject.IsEmpty Then Exit Sub
        If ListNotes.SelectedItems.Count > 0 Then
            PrintSelectedNotesToolStripMenuItem.Enabled = True
            DeleteNoteToolStripMenuItem.Enabled = True
        End If
        If cProject.NoteCount > 0 Then
            PrintAllNotesToolStripMenuItem.Enabled = True
        End If
        NewNoteToolStripMenuItem.Enabled = True
    End Sub

    Private Sub SetFontAcrossAllScenes(ByVal Fontname As String, ByVal FontSize As Single)
        ' Set the specified font name and size to all scenes.
        Dim Modified As Boolean
        On Error GoTo HandleErr
        Dim rtfUpd As New clsRTF(cLog, cSettings)
        cSubs.BusyMouse()
        Dim sc As clsScene
        Dim rtf As String = ""
        For Each sc In cProject.Scenes
            rtf = sc.TextRTF
            ' Scenes with empty RTF text are skipped.
            If rtf.Length > 0 Then
                ' The Replace calls return True when they changed the text, and that result
                ' decides whether the scene is written back.
                If rtfUpd.ReplaceRTFFontName(rtf, Fontname) Then Modified = True
                If rtfUpd.ReplaceRTFFontSize(rtf, FontSize) Then Modified = True
                If Modified Then
                    ' The changed RTF is stored on the scene, saved as an RTF file under the
                    ' project path, and then the scene itself is saved.
                    sc.TextRTF = rtf
                    sc.SaveRTFV5(cProject.ProjectPath)
                    sc.Save()
                End If
            End If
        Next
        cSubs.NormalMouse()
        Exit Sub
HandleErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

End Class
