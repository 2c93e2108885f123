' Refreshes the character, location and item tabs, handles mouse, keyboard and drag-and-drop
' events on the notes and scenes lists, and carries out several main-menu commands for the open
' cProject. Each Fill routine first recomputes the per-entity counts on cProject and then rebuilds
' its ListView, padding every row to the column count before writing cells. The drag handlers
' share the DraggingNote, DraggingScene, HighlightedNote and HighlightedScene fields: ItemDrag
' sets the flag and packs the selected Tags into a string array, DragOver highlights the row under
' the pointer, and DragDrop reorders through cProject and refreshes the list. Errors are logged
' through cLog rather than raised, either with Try/Catch or with On Error handlers that log and
' then resume at the next statement.
Imports System.Collections.ObjectModel
Imports System.IO
Imports Lorbeto
Imports SJVars.clsShared
Imports BelroZa.XMLClasses
Imports yW5Lib

Partial Friend Class frmMain
    Inherits Form

#Region "Project Files"

#End Region
#Region "Project File Lists"

    ''' <summary>
    ''' The scene and word counts per character are recomputed before they are read, so columns 3 to
    ''' 6 show current values. Rows are rebuilt in cProject.Chars order, and each row's key is the
    ''' character ID as a string.
    ''' </summary>
    Private Sub FillProjectCharList() 'refill the project char list ( TAB Character )
        On Error GoTo ErrHandler

        ' refresh scenes per char for filter
        UpdateScenesPerChar(cProject)
        UpdateWordsPerChar(cProject)

        ' BeginUpdate and EndUpdate stop the list from redrawing once per added row during the
        ' rebuild.
        ListProjectCharacters.BeginUpdate()
        ListProjectCharacters.Items.Clear()

        For Each objChar As clsCharacter In cProject.Chars
            ' A new row holds only the title as subitem 0. Blanks are added until the count
            ' matches the column count, so SubItems(1) to SubItems(6) exist only when the list has
            ' at least seven columns.
            With ListProjectCharacters.Items.Add(CStr(objChar.ID), objChar.Title, "")
                'add blank cells for additional columns
                Do Until .SubItems.Count >= ListProjectCharacters.Columns.Count
                    .SubItems.Add("")
                Loop

                .SubItems(1).Text = objChar.FullName
                .SubItems(2).Text = objChar.AKA
                .SubItems(3).Text = CStr(objChar.VPSceneCount)
                .SubItems(4).Text = CStr(objChar.SceneCount)
                .SubItems(5).Text = CStr(objChar.WordCount)
                .SubItems(6).Text = CStr(objChar.VPSceneCountUnused)
            End With
        Next

        ListProjectCharacters.EndUpdate()
        cDelay.DoEvents()
        Exit Sub
' Resume Next continues at the statement after the one that failed. A bad row or cell is logged
' and the loop carries on, and EndUpdate is still reached.
ErrHandler:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub FillProjectLocList() 'refill the project loc list ( TAB Location )
        On Error GoTo L0

        ' This instance only refreshes SceneCount on each location in cProject and is dropped
        ' straight afterwards.
        Dim cLoc As New clsScenesPerLocation
        cLoc.UpdateScenesPerLocation(cProject)
        cLoc = Nothing

        ListProjectLocations.BeginUpdate()
        ListProjectLocations.Items.Clear()

        For Each objLoc As clsLocation In cProject.Locations
            With ListProjectLocations.Items.Add(CStr(objLoc.ID), objLoc.Title, "")
                'add blank cells for additional columns
                Do Until .SubItems.Count >= ListProjectLocations.Columns.Count
                    .SubItems.Add("")
                Loop

                ' Descriptions go through cText.CRLFToSpaces before they fill the single
                ' description cell.
                .SubItems(1).Text = cText.CRLFToSpaces(objLoc.DescText)
                .SubItems(2).Text = CStr(objLoc.SceneCount)
            End With
        Next

        ListProjectLocations.EndUpdate()
        cDelay.DoEvents()
        Exit Sub
L0:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds the same way as the location list, but the counts are refreshed through
    ''' UpdateScenesPerItem.
    ''' </summary>
    Private Sub FillProjectItemList() 'refill the project item list ( TAB items )
        On Error GoTo L0

        UpdateScenesPerItem(cProject)

        ListProjectItems.BeginUpdate()
        ListProjectItems.Items.Clear()

        For Each objItem As clsItem In cProject.Items
            With ListProjectItems.Items.Add(CStr(objItem.ID), objItem.Title, "")
                'add blank cells for additional columns
                Do Until .SubItems.Count >= ListProjectItems.Columns.Count
                    .SubItems.Add("")
                Loop

                .SubItems(1).Text = cText.CRLFToSpaces(objItem.DescText)
                .SubItems(2).Text = CStr(objItem.SceneCount)
            End With
        Next

        ListProjectItems.EndUpdate()
        cDelay.DoEvents()
        Exit Sub
L0:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub
    ''' <summary>
    ''' Handles both the used-items list and the all-items list. The item ID comes from the focused
    ''' row's Tag, and Val turns a non-numeric Tag into 0.
    ''' </summary>
    Private Sub ListItems_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles ListItemsUsed.DoubleClick, ListItemsAll.DoubleClick
        ' edits item details
        Try
            Dim objList As ListView = CType(eventSender, ListView)

            If objList.FocusedItem Is Nothing Then Exit Sub

            Dim intThisSceneID As Integer = DisplayedSceneID()

            Dim intItemID As Integer = CInt(Val(objList.FocusedItem.Tag))

            ' don't use a potentially different systemwide default view for a single item double-click
            Dim intViewNum As Integer = 0
            EditItem(cProject, intItemID, intViewNum)

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)

        End Try
    End Sub
    ''' <summary>
    ''' Handles both location lists. As with items, the ID is read from the Tag of the focused row.
    ''' </summary>
    Private Sub ListLoc_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles ListLocUsed.DoubleClick, ListLocAll.DoubleClick
        'edits location details
        Try
            Dim objList As ListView = CType(eventSender, ListView)

            If objList.FocusedItem Is Nothing Then Exit Sub

            Dim intLocID As Integer = CInt(Val(objList.FocusedItem.Tag))

            Dim intThisSceneID As Integer = DisplayedSceneID()

            ' don't use a potentially different systemwide default view for a single item double-click
            Dim intViewNum As Integer = 0
            EditLocation(cProject, intLocID, intViewNum)

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

#End Region
#Region "Notes"

    ''' <summary>
    ''' In VB a label of Nothing compares equal to "", so an edit left unchanged or aborted is
    ''' cancelled along with an empty one. The note's title is written only when the label differs
    ''' from the row text.
    ''' </summary>
    Private Sub ListNotes_AfterLabelEdit(eventSender As Object, eventArgs As LabelEditEventArgs) Handles ListNotes.AfterLabelEdit
        'encapsulate note ID in the entry
        '& check for redundant note text
        Try
            If eventArgs.Label = "" Then eventArgs.CancelEdit = True

            If Not eventArgs.CancelEdit AndAlso eventArgs.Label <> ListNotes.FocusedItem.Text Then
                cProject.NoteByID(CInt(ListNotes.FocusedItem.Tag)).Title = eventArgs.Label
                ' Reloads the editor fields so txtNoteTitle shows the renamed title.
                DisplaySelectedNote()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' SetupNoteForDisplay runs even when no note is focused. The editor then receives the note's
    ''' text and title, and its Tag records which note ID it holds.
    ''' </summary>
    Private Sub DisplaySelectedNote()
        'when the user selects a different note
        ' from the list box
        Try
            SetupNoteForDisplay()

            If ListNotes.FocusedItem Is Nothing Then Exit Sub
            Dim intNoteID As Integer = CInt(ListNotes.FocusedItem.Tag)

            Dim objNote As clsNote = cProject.NoteByID(intNoteID)

            txtNoteEditor.Text = objNote.DescText
            txtNoteEditor.Tag = intNoteID
            txtNoteTitle.Text = objNote.Title
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ListNotes_DragDrop(sender As Object, e As DragEventArgs) Handles ListNotes.DragDrop
        Try
            ' The old highlight is repainted away first, so it does not stay drawn whatever the
            ' outcome of the drop.
            If HighlightedNote <> Rectangle.Empty Then ListNotes.Invalidate(HighlightedNote)

            ' Refuses drops that did not start from a drag inside ListNotes, or whose drag already
            ' left the list.
            If Not DraggingNote Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            If e.Effect = DragDropEffects.Move Then
                Dim NoteIDs() As String
                NoteIDs = CType(e.Data.GetData(DataFormats.StringFormat), String())
                If NoteIDs.Length = 0 Then Exit Sub

                ' e.X and e.Y are screen coordinates and must be converted before the hit test. A
                ' drop on empty space below the rows does nothing.
                Dim pClient = ListNotes.PointToClient(New Point(e.X, e.Y))
                Dim DraggedOnto As ListViewItem = ListNotes.GetItemAt(pClient.X, pClient.Y)

                If DraggedOnto Is Nothing Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If

                Dim intTarget As Integer = CInt(DraggedOnto.Tag)

                ' Notes are reordered one at a time against the same target, in selection order.
                ' Dragging notes 4 and 7 onto note 2 calls ChangeNoteSortOrder(4, 2) and then
                ' ChangeNoteSortOrder(7, 2). The list is resorted and refilled once afterwards.
                For i = 0 To NoteIDs.Length - 1
                    Dim intSource As Integer = CInt(NoteIDs(i))
                    cProject.ChangeNoteSortOrder(intSource, intTarget)
                Next

                cProject.ResortNotes()
                FillNoteList()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ListNotes_DragLeave(sender As Object, e As EventArgs) Handles ListNotes.DragLeave
        Try
            ' ItemDrag sets this flag only at the start of a drag. After the pointer leaves the
            ' list, a return to it no longer gets a Move effect in DragOver, and DragDrop refuses
            ' the drop.
            DraggingNote = False
            If HighlightedNote <> Rectangle.Empty Then ListNotes.Invalidate(HighlightedNote)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub ListNotes_DragOver(sender As Object, e As DragEventArgs) Handles ListNotes.DragOver
        Try
            ' Only string-array data, as packed by ListNotes_ItemDrag, is considered.
            If Not e.Data.GetDataPresent(DataFormats.StringFormat, False) Then Exit Sub

            If DraggingNote Then
                e.Effect = DragDropEffects.Move

                Dim listhighlighter As New clsListItemHighlight

                ' HighlightedNote holds the rectangle that DragDrop and DragLeave later invalidate
                ' to remove the highlight.
                listhighlighter.HighlightTarget(e, ListNotes, HighlightedNote)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

    Private Sub ListNotes_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListNotes.ItemDrag
        ' Only left-button drags start a reorder.
        If e.Button <> MouseButtons.Left Then Exit Sub

        Try
            Dim lvi As ListViewItem
            ' The array is sized to the selection, so it holds one note ID string per selected
            ' row.
            Dim NoteIDs(ListNotes.SelectedItems.Count - 1) As String
            Dim i As Integer

            DraggingNote = True
            i = 0
            For Each lvi In ListNotes.SelectedItems
                NoteIDs(i) = CStr(lvi.Tag)
                i += 1
            Next
            ' DoDragDrop blocks until the drop finishes or is cancelled, so clearing the flag
            ' afterwards ends the drag state in every case.
            DoDragDrop(New DataObject(DataFormats.StringFormat, NoteIDs), DragDropEffects.Move)
            DraggingNote = False
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)

        End Try
    End Sub


    Private Sub ListNotes_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles ListNotes.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        'allows DELETE to delete this note
        Try
            If KeyCode = Keys.Delete Then DeleteSelectedNotes()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' A selection and a Yes confirmation are both required.
    ''' </summary>
    Private Sub DeleteSelectedNotes()
        On Error GoTo ErrHandler
        'deletes notes and removes from notes collection

        If ListNotes.SelectedItems.Count = 0 Then
            cLang.TransMsgBox("Select one or more notes to delete")
            Exit Sub
        End If

        If cLang.TransMsgBox("Delete the selected note(s)?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' Notes are removed from cProject.Notes by the ID in each Tag, not from the ListView, so
        ' the loop over SelectedItems is unaffected until FillNoteList rebuilds the list.
        For Each li As ListViewItem In ListNotes.SelectedItems
            cProject.Notes.RemoveByID(CInt(li.Tag))
        Next
        FillNoteList()
        Exit Sub
ErrHandler:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Move drops reorder scenes within the target scene's chapter. Copy drops append the text of
    ''' dropped .rtf or .txt files to the target scene.
    ''' </summary>
    Private Sub ListScenes_DragDrop(sender As Object, e As DragEventArgs) Handles ListScenes.DragDrop
        Dim pClient As Point

        Try
            If HighlightedScene <> Rectangle.Empty Then ListScenes.Invalidate(HighlightedScene)

            pClient = ListScenes.PointToClient(New Point(e.X, e.Y))

            Dim DraggedOnto As ListViewItem
            DraggedOnto = ListScenes.GetItemAt(pClient.X, pClient.Y)

            If DraggedOnto Is Nothing Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            ' The target scene is looked up before the effect is checked, because both branches
            ' need it.
            Dim intTargetSceneID As Integer = CInt(DraggedOnto.Tag)
            Dim objTargetScene As clsScene = cProject.SceneByID(intTargetSceneID)

            '=============================================================
            'if in scene/chapter view, draggingobjects will be scenes
            'otherwise, it will be scene/location data

            If e.Effect = DragDropEffects.Move Then
                Dim SceneIDs() As String
                SceneIDs = CType(e.Data.GetData(DataFormats.StringFormat), String())
                If SceneIDs.Length = 0 Then Exit Sub

                'stop a snowballing update to project last update - updated once when this sub is exited
                SuppressUpdate = True

                objTargetScene.MarkUpdated(Now)

                Dim intTargetChapID As Integer = objTargetScene.BelongsToChID
                ' A target ID of zero or less jumps to Done. This skips the reorder and
                ' ResetDraggingWhat, but SuppressUpdate is still cleared.
                If intTargetSceneID <= 0 Then
                    GoTo Done
                End If

                'depending on what's being dragged, handle things
                If DraggingScene Then
                    'this deals with re-arranging scenes within a chapter

                    For i = 0 To SceneIDs.Length - 1
                        Dim intSourceSceneID As Integer = CInt(SceneIDs(i))

                        If intTargetSceneID = intSourceSceneID Then Continue For ' shouldn't happen

                        ' Each source scene is removed from the target chapter's list and
                        ' reinserted relative to the target. Each source is also marked updated,
                        ' and the chapter is saved once after the loop.
                        cProject.ChapterByID(intTargetChapID).RemoveSceneByID(intSourceSceneID)
                        cProject.ChapterByID(intTargetChapID).InsertSceneBeforeID(intSourceSceneID, intTargetSceneID)

                        cProject.SceneByID(intSourceSceneID).MarkUpdated(Now)
                    Next

                    ' save the target chapter's new scenelist
                    cProject.ChapterByID(intTargetChapID).Save()

                Else
                    If DraggingChar Or DraggingItems Or DraggingLoc Then
                        'NOOP here
                        'ignore scene/chapt context
                        'code deals with scene characters/locations/items
                        'which don't have sort order
                        'and aren't dragged relative to a scene

                    End If
                End If

                ' Clears the dragging flags so the next drag starts with no leftover state.
                ResetDraggingWhat()

Done:
                'stop the updating once so now get last update and save project
                SuppressUpdate = False
            ElseIf e.Effect = DragDropEffects.Copy Then
                'copy text to the scene
                If objTargetScene.Locked Then
                    ' Text is not merged into a scene that is locked.
                    MsgBox("That scene is locked. Please close the editor before drag/dropping text onto scenes.")
                    Exit Sub
                End If

                Dim Files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
                Dim rtf As New clsRTF(cLog, cSettings)
                Dim sInput As String = ""
                Dim bAdded As Boolean

                ' The scene's current RTF is loaded first, and each readable file is appended in
                ' the order dropped. The same sInput buffer is reused for every file.
                rtf.SetRTF(objTargetScene.TextRTF)
                For Each sFile As String In Files
                    ' The extension test is done in lower case, so ".RTF" and ".Txt" files are
                    ' accepted as well.
                    If sFile.ToLower.EndsWith(".rtf") Then
                        If cFile.ReadAsciiForced(sFile, sInput) Then
                            rtf.AppendRTF(sInput)
                            bAdded = True
                        End If

                    ElseIf sFile.ToLower.EndsWith(".txt") Then
                        If cFile.ReadTextAuto(sFile, sInput, True) Then
                            rtf.AppendPlainText(sInput)
                            bAdded = True
                        End If
                    Else
                        ' Other file types are logged and skipped, and the remaining files are
                        ' still processed.
                        cLog.AddAction("User tried to drop non-rtf and non-txt files onto a scene", Reflection.MethodBase.GetCurrentMethod)
                    End If
                Next

                ' The scene is written, first as its RTF file and then as its record, only when at
                ' least one file was appended. If every file failed to read, the scene is left
                ' untouched.
                If bAdded Then
                    objTargetScene.TextRTF = rtf.GetRTF
                    objTargetScene.SaveRTFV5(cProject.ProjectPath)
                    objTargetScene.Save()
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

#End Region

    Private Sub ListScenes_MouseDown(eventSender As Object, eventArgs As MouseEventArgs) Handles ListScenes.MouseDown
        Try
            ' A left click with Shift or Ctrl held, which extends the selection, sets
            ' SuppressUpdate. The bitmask test is true if either key is down.
            If eventArgs.Button = MouseButtons.Left AndAlso (Control.ModifierKeys And (Keys.Shift Or Keys.Control)) <> 0 Then
                SuppressUpdate = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Private Sub ListGoals_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
    End Sub
#Region "ListScenes"
    Private Sub ListScenes_Click(eventSender As Object, eventArgs As EventArgs) Handles ListScenes.Click
        Try
            ' Remembers the focused row's index in SearchSceneIndex. Any error here is ignored.
            If ListScenes.FocusedItem IsNot Nothing Then SearchSceneIndex = ListScenes.FocusedItem.Index
        Catch

        End Try
    End Sub


    Private Sub ListScenes_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles ListScenes.DoubleClick
        EditSelectedScene()
    End Sub

    ''' <summary>
    ''' Opens the focused scene by the ID in its Tag with view 0. Empty lists and lists with no
    ''' focused row are ignored.
    ''' </summary>
    Private Sub EditSelectedScene()
        On Error GoTo ErrHandler
        If ListScenes.Items.Count = 0 Then Exit Sub
        If ListScenes.FocusedItem Is Nothing Then Exit Sub

        EditScene(cProject, CInt(ListScenes.FocusedItem.Tag), 0)
        Exit Sub
ErrHandler:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub ListScenes_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles ListScenes.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        ' allows enter to edit scene
        On Error GoTo ErrHandler


        If KeyCode = Keys.Enter Then
            ' The Enter key is suppressed so the list does no default handling of it. Enter then
            ' opens the scene the same way a double-click does.
            eventArgs.SuppressKeyPress = True
            If ListScenes.Items.Count = 0 Then Exit Sub
            If ListScenes.FocusedItem Is Nothing Then Exit Sub

            EditScene(cProject, CInt(ListScenes.FocusedItem.Tag), 0)
        End If
        Exit Sub
ErrHandler:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub
    Private Sub ListScenes_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles ListScenes.KeyUp
        Dim KeyCode As Integer = eventArgs.KeyCode
        ' allows arrows keys to move through scene list
        Try
            ' This runs on KeyUp, after the list has already moved focus, so DisplaySelectedScene
            ' shows the newly focused scene.
            If KeyCode = Keys.Up Or KeyCode = Keys.Down Then
                Select Case KeyCode
                    Case Keys.Up

                    Case Keys.Down

                End Select
                DisplaySelectedScene()
            End If

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
#End Region
    'these subs try to avoid unhandled exceptions that trigger a crash report when called via the menu
    Public Sub mnuAbout_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAbout.Click
        Try
            Dim f As New Lorbeto.frmAbout(cLog)
            ' ProgName replaces the PROG placeholder in the registration page address that is
            ' passed to the About form.
            f.ChangeDonateToRegister(Replace("http://www.authorsite.example/PROG_Register.html", "PROG", ProgName), ProgName)
            f.Show()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies the program name used by mnuAbout_Click.
    ''' </summary>
    Private Const ProgName As String = "yWriter6" 'relic of sub-project code

    Public Sub mnuAddCharToScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddCharToScene.Click
        AddCharToSelectedScene()
    End Sub

    Public Sub mnuAddItem_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddItem.Click
        ' adds item to project
        AddEditItems(cProject, True)
    End Sub

    Public Sub mnuAddItemToCurrentScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddItemToCurrentScene.Click
        AddItemToSelectedScene()
    End Sub

    Public Sub mnuAddLocation_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddLocation.Click
        ' adds new location to project
        AddEditLocations(cProject, True)
    End Sub

    Public Sub mnuAddLocToCurrentScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddLocToCurrentScene.Click
        AddLocationToSelectedScene()
    End Sub

    ''' <summary>
    ''' Requires a selected chapter. The number comes from an InputBox with a default of 5, and Val
    ''' gives 0 for a cancelled or non-numeric reply, which adds no scenes. Values above 20 are
    ''' refused.
    ''' </summary>
    Public Sub mnuAddMultiScenes_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddMultiScenes.Click
        Dim thisChapterID As Integer

        On Error GoTo L0

        thisChapterID = SelectedChapterID()
        If thisChapterID <= 0 Then
            cLang.TransMsgBox("Select a chapter first")
            Exit Sub
        End If


        Dim intResponse As Integer = CInt(Val(InputBox("How many scenes would you like to add to this chapter?", , "5")))
        If intResponse > 20 Then
            cLang.TransMsgBox("Please specify 20 scenes or less")
            Exit Sub
        End If
        ' add new scenes to this chapter
        Dim cChap = cProject.ChapterByID(thisChapterID)
        Dim newID As Integer

        ' Entering "3" creates three scenes titled "New Scene 1" to "New Scene 3", each saved in
        ' turn. The chapter is saved and the project quick-saved once after the loop, even when no
        ' scenes were added.
        For n = 1 To intResponse
            newID = cProject.AddNewScene(thisChapterID)

            Dim objScene As clsScene = cProject.SceneByID(newID)
            objScene.Title = "New Scene " & n
            cChap.AddSceneID(newID)
            objScene.Save()
        Next

        cChap.Save()
        cProject.QuickSave()

        Exit Sub
L0:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Shared by the main menu and the scene context menu.
    ''' </summary>
    Public Sub mnuAddScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddScene.Click, ctxAddNewScene.Click
        On Error GoTo L0


        Dim thisChapterID As Integer = SelectedChapterID()
        ' A chapter ID of zero or less means no chapter is selected, and the scene is not created.
        If thisChapterID <= 0 Then Exit Sub

        'add new scene to this chapter
        CreateNewScene(cProject, thisChapterID, 0, 0)
        Exit Sub
L0:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Public Sub mnuAutobackups_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAutobackups.Click
        ' views autobackups
        Dim frmListBackups As New frmBackupViewer(cProject)
        frmListBackups.ShowDialog()
    End Sub

    Public Sub mnuBackupProject_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuBackupProject.Click, tssBackupButton.ButtonClick
        ' backs up the project folder
        'in a session
        DoCompleteBackup()
    End Sub

    Private Sub DoCompleteBackup()
        Try
            If Not cProject.NotBlank OrElse Not SaveProject(False) Then Exit Sub

            cSubs.BusyMouse()
            If cProject.BackupProject(True) Then
                ' backup for other software
                cProject.BackupProjectToAltfolder(True)
                tssBackupButton.Visible = False
                cSubs.NormalMouse()
                cLang.TransMsgBox("Backup to @1@ complete.", , , {cProject.TodaysBackupFolder()})
            Else
                cSubs.NormalMouse()
                cLang.TransMsgBox("Backup failed. See the yWriter log file for details.")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#Region "mnuChart"

    Public Sub mnuChart_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuChart.Click
        'tension chart
        Dim f As New frmChart(cProject)
        f.ShowDialog()
    End Sub
#End Region

#Region "menu items"

    ' Checks for an update on demand
    Public Sub mnuCheckVersion_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuCheckVersion.Click
        On Error GoTo L0

        ' The project is saved first when one is open. TimerUpdate is then stopped before the
        ' manual update check.
        If cProject.NotBlank Then SaveProject(False)

        TimerUpdate.Enabled = False
        CheckForUpdate(False, False)
        Exit Sub
L0:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    'take a guess what this sub does!
    Public Sub mnuCloseProject_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuCloseProject.Click
        CloseProject()
    End Sub
    ''' <summary>
    ''' Returns True only when the project was closed and the empty display shown. Early exits and
    ''' caught exceptions return the default False. The save must succeed before external windows
    ''' are closed and the project lock is released, and a failed save leaves the project open and
    ''' locked.
    ''' </summary>
    Private Function CloseProject() As Boolean
        Try
            If EditorWindowsOpenWarning() Then
                cLog.AddAction("Could not close project - editor windows open.")
                Exit Function
            End If
            'checks for changed status before saving
            If Not cProject.IsEmpty Then
                cLog.AddAction("Saving current project " & cProject.FileWithPath)
                If Not SaveProject(True) Then
                    cLog.AddAction("Could not close project - save failed.")
                    Exit Function
                End If
                CloseExternalWindows()

                cProject.UnlockProject(cProject.FileWithPath)
            End If

            tssBackupButton.Visible = False
            cLog.AddAction("Emptying cProject class")
            ' Empties cProject only after the save and unlock, so nothing unsaved is discarded.
            cProject.Clear(True)

            ' The chapter/scenes tab is selected before DisplayProject redraws the empty project,
            ' and the remembered scene ID is reset afterwards.
            TabControlMain.SelectedTab = TabChapterScenes
            cLog.AddAction("Displaying empty project")
            DisplayProject()
            mvarSelectedSceneID = 0

            Return True
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Public Sub mnuCombineFiles_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuCombineFiles.Click
        ' The whole project is handed to clsExportToText.
        Dim fo As New clsExportToText
        fo.ExportToText(cProject)
    End Sub

    Public Sub mnuConfirmExit_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuConfirmExit.Click
        Try
            ' Exiting is refused while editor windows are open, as it is when closing a project.
            If EditorWindowsOpenWarning() Then Exit Sub
            EndProgram()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

End Class
