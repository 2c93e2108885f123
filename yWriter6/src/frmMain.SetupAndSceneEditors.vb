' Handles the main window's startup, its project list tabs, printing and the pool of scene editor
' windows. SetupWindows restores saved window, column and panel sizes, clamping each stored height
' to a share of its container. LoadLastProject then opens a project given on the command line, or
' else the last saved one. Scene editors are tracked in two collections: colEditors holds open
' editors keyed by scene ID, and colSpareEditors holds hidden ones kept for reuse. EditScene locks
' a scene and moves an editor into colEditors, and fEdit_Finished unlocks it and moves the editor
' back to the spare pool.
Option Strict Off
Option Explicit On

Imports Lorbeto
Imports SJVars.clsShared
Imports yW5Lib.clsLang
Imports yW5Lib.clsDefaults

Partial Friend Class frmMain

#Region "Setup"

	Private Sub SetupWindows()

		Try 'resize or save main form
            ' Each group of restores below has its own Try, so a bad or missing setting only skips
            ' that group and the rest of the layout is still applied. Column settings are stored
            ' under a separate key for each list view.
            cSettings.ReadWindowSettings("Main", Me, True)
            'UPDATE Columns settings
            cSettings.ReadColumnSettings("MainChap", ListChapters)
            cSettings.ReadColumnSettings("MainScn", ListScenes)

            cSettings.ReadColumnSettings("MainProjChar", ListProjectCharacters)
            cSettings.ReadColumnSettings("MainProjItem", ListProjectItems)
            cSettings.ReadColumnSettings("MainProjLoc", ListProjectLocations)

            cSettings.ReadColumnSettings("MainCharUsed", ListCharUsed)
            cSettings.ReadColumnSettings("MainCharAll", ListCharAll)
            cSettings.ReadColumnSettings("MainItemsUsed", ListItemsUsed)
            cSettings.ReadColumnSettings("MainItemsAll", ListItemsAll)
            cSettings.ReadColumnSettings("MainLocUsed", ListLocUsed)
            cSettings.ReadColumnSettings("MainLocAll", ListLocAll)


        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try


        Try 'Main splitter
            ' The saved "Splitter1" value sets the width of the split container. When no value is
            ' saved, the current position of Splitter1 is used as the default.
            SplitContainer1.Width = cSettings.sGet("Splitter1", Splitter1.Left)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try 'tab scene height
            ' The saved height is clamped to 30%–70% of the main tab control. For example, if
            ' TabControlMain is 500 high and the saved value is 100, then 100 < 150 and the scene
            ' tabs get 150.
            Dim h As Integer = cSettings.sGet("TabSceneHeight", TabControlScene.Height)
            If h < (TabControlMain.Height * 0.3) Then
                TabControlScene.Height = CInt(TabControlMain.Height * 0.3)
            ElseIf h > (TabControlMain.Height * 0.7) Then
                TabControlScene.Height = CInt(TabControlMain.Height * 0.7)
            Else
                TabControlScene.Height = h
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try 'chapter text box height
            Dim h As Integer = cSettings.sGet("ChapterDescHeight", txtChapterDesc.Height)
            ' The description box sits below the splitter, so its height is SplitContainer1.Height
            ' minus SplitterDistance. The saved height is clamped to 15%–85% of the container. For
            ' example, with a height of 400 and a saved value of 30, 30 < 60 and the distance
            ' becomes 400 − 60 = 340.
            If h < (SplitContainer1.Height * 0.15) Then
                SplitContainer1.SplitterDistance = CInt(SplitContainer1.Height - (SplitContainer1.Height * 0.15))
            ElseIf h > (SplitContainer1.Height * 0.85) Then
                SplitContainer1.SplitterDistance = CInt(SplitContainer1.Height - (SplitContainer1.Height * 0.85))
            Else
                SplitContainer1.SplitterDistance = SplitContainer1.Height - h
            End If

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try 'note editor textbox height
            ' Uses the same 30%–70% clamp against TabControlMain as the scene tab height.
            Dim h As Integer = cSettings.sGet("NoteEditorHeight", txtNoteEditor.Height)
            If h < (TabControlMain.Height * 0.3) Then
                txtNoteEditor.Height = CInt(TabControlMain.Height * 0.3)
            ElseIf h > (TabControlMain.Height * 0.7) Then
                txtNoteEditor.Height = CInt(TabControlMain.Height * 0.7)
            Else
                txtNoteEditor.Height = h
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try 'description textbox height
            ' Only the character description height is stored. The item and location description
            ' boxes copy the clamped result, so all three tabs stay the same size.
            Dim h As Integer = cSettings.sGet("CharDescHeight", txtCharDesc.Height)
            If h < (TabControlMain.Height * 0.3) Then
                txtCharDesc.Height = CInt(TabControlMain.Height * 0.3)
            ElseIf h > (TabControlMain.Height * 0.7) Then
                txtCharDesc.Height = CInt(TabControlMain.Height * 0.7)
            Else
                txtCharDesc.Height = h
            End If

            txtItemDesc.Height = txtCharDesc.Height
            txtLocDesc.Height = txtCharDesc.Height

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

	Private Sub LoadLastProject()
		' An empty string means no previous project was recorded.
		Dim sLastProjectFile As String = cSettings.sGet("LastProjectFile", "")
        Dim sTempName As String = ""

        '// temp command line checker code
        Try
            If My.Application.CommandLineArgs.Count > 0 Then
                ' Command returns the whole argument string. Quotes are stripped so that a quoted
                ' path containing spaces can be passed to FileExists.
                sTempName = Command.Replace("""", "")
                ' The /EBOOK switch is matched without regard to case, and every occurrence is
                ' removed from the path. GenEbookAndQuit is set so that the rest of the program
                ' can generate the ebook and exit.
                If InStr(sTempName, "/EBOOK", CompareMethod.Text) > 0 Then
                    sTempName = Replace(sTempName, "/EBOOK", "", 1, -1, CompareMethod.Text)
                    'fileexists doesn't like you having empty strings at the end of filenames, so..
                    sTempName = sTempName.Trim
                    GenEbookAndQuit = True
                End If

                cLog.AddAction("Loading from commandline: " & sTempName)
                If cFile.FileExists(sTempName) Then
                    Splash.UpdateSplash("Loading " & cFile.FileOnly(sTempName))
                    LoadProject(sTempName, True)
                Else
                    ' If the file is missing, the ebook flag is cleared, so the program does not
                    ' try to build an ebook without a loaded project.
                    GenEbookAndQuit = False
                    cLog.AddAction(sTempName & " not found. Could not load project")
                End If

                ' Any command-line argument suppresses the last-project load below, even when the
                ' named file was not found.
                sLastProjectFile = ""
            End If
        Catch ex As Exception
            Me.Enabled = True
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try 'does the user want to always load a previous project?
            ' The setting defaults to True when it is absent. The menu check mark is kept in step
            ' with it whether or not a project is then loaded.
            If cSettings.sGet("LoadPreviousProjectOnStartup", True) Then
                LoadPreviousProjectOnStartupToolStripMenuItem.Checked = True
                If sLastProjectFile <> "" Then
                    cLog.AddAction("Trying to load previous project: " + sLastProjectFile)
                    If cFile.FileExists(sLastProjectFile) Then
                        cLog.AddAction("Loading last project: " + sLastProjectFile)
                        Splash.UpdateSplash(cLang.GetTranslation("Loading", " '" + cFile.FileOnly(sLastProjectFile) + "'"))
                        LoadProject(sLastProjectFile, True)
                    Else
                        cLog.AddAction("Could not load previous project - file does not exist")
                    End If
                End If
            Else
                LoadPreviousProjectOnStartupToolStripMenuItem.Checked = False
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

#End Region

#Region "Ebook Issues"
    Private Sub RecommendedBooksOnWritingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecommendedBooksOnWritingToolStripMenuItem.Click
        cWWW.VisitSpacejockComAu("OtherBooks.html?" & App.Title)
    End Sub
#End Region

#Region "Locations, Characters, Items and Notes"


    Private Sub TabProjectChar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabProjectChar.Click
	End Sub

	Private Sub ListProjectCharacters_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListProjectCharacters.DoubleClick
		If ListProjectCharacters.FocusedItem Is Nothing Then Exit Sub
		
		' Each list item's Name holds the record's numeric ID as text. CInt turns it back into the
		' ID that EditChar looks up.
		Dim ID As Integer = CInt(ListProjectCharacters.FocusedItem.Name)
		EditChar(cProject, ID, 0)
	End Sub

	Private Sub ListProjectCharacters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListProjectCharacters.SelectedIndexChanged
        If ListProjectCharacters.FocusedItem Is Nothing Then Exit Sub
		
		' Selecting a row only fills the description box. Opening the editor needs a double click.
		FillCharDescText(CInt(ListProjectCharacters.FocusedItem.Name))
	End Sub

	Private Sub TabControlMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlMain.SelectedIndexChanged
		' Switching tabs refills the character, location or item list, but only for the tab now
		' showing.
		FillLocCharItemListIfSelected()
	End Sub

	Private Sub FillCharDescText(ByVal CharID As Integer)
		'fill from $cProject.Chars
		Try
			' If the ID has no matching character, the exception is logged and the text box keeps
			' its previous contents.
			txtCharDesc.Text = cProject.CharByID(CharID).DescText
			' The Tag records which character the displayed text belongs to, alongside the text
			' itself.
			txtCharDesc.Tag = CharID
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Private Sub FillLocDescText(ByVal LocID As Integer)
        Try
            txtLocDesc.Text = cProject.LocationByID(LocID).DescText
			txtLocDesc.Tag = LocID
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Private Sub FillItemDescText(ByVal ItemID As Integer)
		'fill from $cProject.Items
        Try
            txtItemDesc.Text = cProject.ItemByID(ItemID).DescText
			txtItemDesc.Tag = ItemID
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Private Sub FillLocCharItemListIfSelected()
        If TabControlMain.SelectedTab Is TabProjectChar Then
            ' The debounce timer is stopped because the list is being refilled now. Otherwise a
            ' pending tick would fill it a second time.
            TimerFillCharlist.Stop()
            FillProjectCharList()
        End If

        If TabControlMain.SelectedTab Is TabProjectLoc Then
            FillProjectLocList()
        End If

        If TabControlMain.SelectedTab Is TabProjectItem Then
            FillProjectItemList()
        End If
    End Sub

	Private Sub ListProjectItems_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListProjectItems.DoubleClick
		If ListProjectItems.FocusedItem Is Nothing Then Exit Sub
		
		Dim ID As Integer = CInt(ListProjectItems.FocusedItem.Name)
		EditItem(cProject, ID, 0)
	End Sub

	Private Sub ListProjectItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListProjectItems.SelectedIndexChanged
        If ListProjectItems.FocusedItem Is Nothing Then Exit Sub

		FillItemDescText(CInt(ListProjectItems.FocusedItem.Name))
	End Sub

	Private Sub ListProjectLocations_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListProjectLocations.DoubleClick
		If ListProjectLocations.FocusedItem Is Nothing Then Exit Sub
		
		' The project is saved only when EditLocation reports True.
		If EditLocation(cProject, CInt(ListProjectLocations.FocusedItem.Name), 0) Then
			SaveProject(False)
		End If
	End Sub

	Private Sub ListProjectLocations_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListProjectLocations.DragDrop
	End Sub

	Private Sub ListProjectLocations_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListProjectLocations.SelectedIndexChanged
        If ListProjectLocations.FocusedItem Is Nothing Then Exit Sub
		
		FillLocDescText(CInt(ListProjectLocations.FocusedItem.Name))
	End Sub

	Private Sub AddNewCharToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewCharToolStripMenuItem.Click, AddNewCharToProject.Click
        ' The project is saved only if AddNewChar reports that a character was added. The same
        ' pattern is used for locations and items below.
        If AddNewChar(cProject) Then
			SaveProject(False)
		End If
	End Sub

	Private Sub AddNewLocToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewLocToolStripMenuItem.Click, AddNewLocationToProject.Click
        If AddNewLocation(cProject) Then
			SaveProject(False)
		End If
	End Sub

	Private Sub AddNewItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewItemToolStripMenuItem.Click, AddNewItemToProject.Click
        If AddNewItem(cProject) Then
			SaveProject(False)
		End If
	End Sub


    Private Sub AddNewToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem.Click, tsmAddNewItem.Click
        'find out which listbox was right clicked
        Dim lvClickedList As ListView
        ' This handler is shared by two menu entries. The sender identifies which list's context
        ' menu was used, and that list decides whether a character, item or location is added.
        lvClickedList = WhichListClicked(sender)


        If lvClickedList.Equals(ListCharAll) Or lvClickedList.Equals(ListCharUsed) Then 'its a character
            AddNewChar(cProject)
        ElseIf lvClickedList.Equals(ListItemsAll) Or lvClickedList.Equals(ListItemsUsed) Then 'its an item
            AddNewItem(cProject)   'its an item
        ElseIf lvClickedList.Equals(ListLocAll) Or lvClickedList.Equals(ListLocUsed) Then 'its a location
            AddNewLocation(cProject)
        End If
        ' The save runs whatever the add call returned, and also when the list matched none of the
        ' three pairs.
        SaveProject(False)
    End Sub

    Private Sub ctxListProjectChar_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxListProjectChar.Opening
        ' Adding is disabled while no project is loaded, because there would be nothing to add the
        ' record to.
        If cProject.IsEmpty Then
            AddNewCharToProject.Enabled = False
        Else
            AddNewCharToProject.Enabled = True
        End If
    End Sub

    Private Sub ctxListProjectLoc_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxListProjectLoc.Opening
        If cProject.IsEmpty Then
            AddNewLocationToProject.Enabled = False
        Else
            AddNewLocationToProject.Enabled = True
        End If
    End Sub

    Private Sub ctxListProjectItem_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxListProjectItem.Opening
        If cProject.IsEmpty Then
            AddNewItemToProject.Enabled = False
        Else
            AddNewItemToProject.Enabled = True
        End If
    End Sub

#End Region

#Region "Start refresh timers"
    Private Sub CheckForBETAVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForBETAVersionToolStripMenuItem.Click
        ' On any error, control jumps to EndSub, which logs the error. Resume Next then continues
        ' at the statement after the one that failed.
        On Error GoTo EndSub

        If cProject.NotBlank() Then
            SaveProject(False)
        End If

        'manual update
        TimerUpdate.Enabled = False
        CheckForUpdate(False, True)
        Exit Sub
EndSub:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
	End Sub


#End Region

#Region "Char Tab"

	Private Sub StartResetCharListTimer() 'goes off a half sec after the last user input to update the charlist
        ' Stopping and then starting restarts the timer's countdown. Repeated calls while the user
        ' is typing therefore produce just one tick, which comes one interval after the last call.
        TimerFillCharlist.Stop()
        TimerFillCharlist.Start()
    End Sub


    Private Sub TimerFillCharlist_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFillCharlist.Tick
        ' The timer is stopped first, so each restart yields a single refill rather than a
        ' repeating one.
        TimerFillCharlist.Stop()
        FillProjectCharList()
    End Sub

    Private Sub DisplaySceneGridToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSceneGrid.Click

        ' Using disposes the grid form once the modal dialog closes.
        Using fSceneGrid As New frmSceneGrid(cProject)
            fSceneGrid.ShowDialog()
        End Using

    End Sub

#End Region

#Region "Print"

    Private Sub PrintAllNotesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintAllNotesToolStripMenuItem.Click
        Try
            Dim PrintSceneNotes As New clsPrintNotes

            ' Progress events from the print object go to PrintProgress while the list prints. The
            ' handler is detached once printing returns. The three print handlers below follow the
            ' same pattern.
            AddHandler PrintSceneNotes.PrintProgress, AddressOf PrintProgress

            PrintSceneNotes.PrintNoteList(cProject)

            RemoveHandler PrintSceneNotes.PrintProgress, AddressOf PrintProgress
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub PrintScenesPerItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintScenesPerItemToolStripMenuItem.Click
        Try
            Dim PrintList As New clsPrintScenesPerItem

            AddHandler PrintList.PrintProgress, AddressOf PrintProgress

            PrintList.PrintScenesPerItem(cProject)

            RemoveHandler PrintList.PrintProgress, AddressOf PrintProgress
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub PrintScenesPerLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintScenesPerLocationToolStripMenuItem.Click
        Try
            Dim PrintList As New clsPrintScenesPerLocation

            AddHandler PrintList.PrintProgress, AddressOf PrintProgress

            PrintList.PrintScenesPerLocation(cProject)

            RemoveHandler PrintList.PrintProgress, AddressOf PrintProgress
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub PrintScenesPerCharacterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintScenesPerCharacterToolStripMenuItem.Click
        Try
            Dim PrintList As New clsPrintScenesPerCharacter

            AddHandler PrintList.PrintProgress, AddressOf PrintProgress

            PrintList.PrintScenesPerCharacter(cProject)

            RemoveHandler PrintList.PrintProgress, AddressOf PrintProgress
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click

    End Sub

    Private Sub DeleteOrphanScenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteOrphanScenesToolStripMenuItem.Click
        If cLang.TransMsgBox("Delete all scenes which don't belong to any chapters?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub

        ' The loop runs from the last scene down to 1. Removing a scene then cannot shift the
        ' indexes that are still to be visited.
        For iCount As Integer = cProject.SceneCount To 1 Step -1
            Dim cScene As yW5Lib.clsScene = cProject.Scenes.ByIndex(iCount)
            Dim ChID As Integer

            ChID = cScene.BelongsToChID

            ' A scene counts as orphaned if it has no chapter ID, or if looking up its chapter
            ' yields an ID of zero or less.
            If ChID <= 0 Then
                cProject.RemoveSceneByID(cScene.ID)
            ElseIf cProject.ChapterByID(ChID).ID <= 0 Then
                cProject.RemoveSceneByID(cScene.ID)
            End If
        Next
    End Sub

#End Region

#Region "Scene Editor"

    Private Sub Storyboard_EditScene(ByVal ScID As Integer, ByVal WhichTab As Integer) Handles Storyboard.EditScene
        EditScene(cProject, ScID, WhichTab)
    End Sub

    Private Sub FinishedEdit(ByVal ScID As Integer)
        Try
            ' This releases the lock that EditScene places on the scene. If the scene ID is
            ' unknown, the failure is logged and nothing else happens.
            cProject.SceneByID(ScID).Unlock()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub ShowAllSceneEditors()
        'moves sceneditors onto main window
        Dim fEdit As frmEditor

        ' Only editors in colEditors are restored. Hidden spare editors stay hidden.
        For Each fEdit In colEditors
            Try
                fEdit.Show()
                fEdit.WindowState = FormWindowState.Normal
                fEdit.BringToFront()
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        Next fEdit
    End Sub

    ''' <summary>
    ''' The cProject parameter shadows the project of the same name used elsewhere in this form.
    ''' Scenes held by an external editor are refused before anything is locked.
    ''' </summary>
    Public Function EditScene(ByRef cProject As yW5Lib.clsProject, ByVal ScID As Integer, Optional ByVal WhichTab As Integer = 0) As Boolean
        If cProject.SceneByID(ScID).EditingExternal Then
            cLang.TransMsgBox("You can't edit that scene - it's been opened in an external editor")
            Return False
        End If

        Try
            LockMainScreenSceneEdits()

            Dim SceneID As String
            Dim fEdit As frmEditor

            ' Editors are keyed by the scene ID as text, so scene 42 is stored under "42". An
            ' editor already open for the scene is just shown again, and the scene is not locked a
            ' second time.
            SceneID = CStr(ScID)
            If colEditors.Contains(SceneID) Then 'odd
                fEdit = colEditors(SceneID)
                fEdit.Show()
            ElseIf colSpareEditors.Count > 0 Then

                'Get one of the hidden editors and show it
                fEdit = colSpareEditors(1)
                colSpareEditors.Remove(1)
                fEdit.ReadEditorSettings()
                cProject.SceneByID(ScID).Lock()
                ' Reposition runs before the editor is added to colEditors, so it copies the
                ' position of another open editor and never its own.
                Reposition(fEdit)

                colEditors.Add(fEdit, SceneID)
                fEdit.EditScene(ScID, WhichTab)
                fEdit.Show()
            Else
                'create a new editor
                cProject.SceneByID(ScID).Lock()
                fEdit = New frmEditor(cProject, ScID)
                ' These handlers are attached only at creation. They stay attached while the
                ' editor moves between colEditors and the spare pool, because finished editors are
                ' hidden rather than closed.
                AddHandler fEdit.Finished, AddressOf fEdit_Finished
                AddHandler fEdit.EditDifferentScene, AddressOf fEdit_EditDifferentScene
                AddHandler fEdit.CreateNewScene, AddressOf fEdit_CreateNewScene
                AddHandler fEdit.SettingsChanged, AddressOf fEdit_SettingsChanged
                AddHandler fEdit.TriggerTiledWindows, AddressOf fEdit_TileWindows
                AddHandler fEdit.TriggerUntiledWindows, AddressOf fEdit_UntileWindows

                Reposition(fEdit)

                colEditors.Add(fEdit, SceneID)
                fEdit.EditScene(ScID, WhichTab)
                fEdit.Show()
            End If

            ' Each branch ends here: the editor gets the form's current search string and comes to
            ' the front, and the scene list entry is refreshed.
            fEdit.CurrentSearchString = SearchString
            fEdit.BringToFront()
            UpdateSceneList(ScID)
            Return True
        Catch ex As Exception
            ' Any failure while locking, creating or showing the editor returns False and tells
            ' the user that no more scene windows could be opened.
            EditScene = False
            cLang.TransMsgBox("Couldn't open any more scene windows")
            cLog.AddAction("Couldn't create editor for ScID: " & ScID)
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Private Sub fEdit_Finished(ByVal ScID As Integer)
        cLog.AddAction("ScID: " & ScID & " editor finished")

        Dim SceneID As String = CStr(ScID)

        Try
            FinishedEdit(ScID)

            ' The editor is hidden rather than closed and goes to the spare pool, so that
            ' EditScene can reuse the form later. DoEvents lets the hide be processed before the
            ' list is refreshed.
            If colEditors.Contains(SceneID) Then
                Dim fEdit As frmEditor = colEditors(SceneID)
                colSpareEditors.Add(fEdit)
                colEditors.Remove(SceneID)
                fEdit.Hide()
                cDelay.DoEvents()
            End If
        Catch ex As Exception
            cLog.AddAction("Error closing editor for ScID: " & ScID)
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        'refresh sceneitem
        Try
            UpdateSceneList(ScID)
            ' The project is saved only when the last open editor has finished.
            If colEditors.Count = 0 Then
                SaveProject(False)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub CreateNewScene(ByRef cProject As yW5Lib.clsProject, ByVal BelongsToChID As Integer, Optional ByVal InsertBeforeScID As Integer = 0, Optional ByVal InsertAfterScID As Integer = 0)
        Try
            Dim ScID As Integer
            Dim iIndex As Integer

            ' AddNewScene adds the scene to the chapter. When a neighbour scene is given, the new
            ' scene is taken out again and reinserted next to it. For example, if scene 8 is at
            ' index 2 and InsertBeforeScID is 8, the new scene is inserted before index 2.
            ScID = cProject.AddNewScene(BelongsToChID)
            ' InsertBeforeScID wins if both are set. If the neighbour is not found (index 0 or
            ' less), the scene stays where AddNewScene put it.
            If InsertBeforeScID > 0 Then
                iIndex = cProject.ChapterByID(BelongsToChID).SceneIndex(InsertBeforeScID)

                'add it before
                If iIndex > 0 Then
                    cProject.ChapterByID(BelongsToChID).RemoveSceneByID(ScID)
                    cProject.ChapterByID(BelongsToChID).InsertSceneIDBeforeIndex(ScID, iIndex)
                    cProject.ChapterByID(BelongsToChID).Save()
                End If
            ElseIf InsertAfterScID > 0 Then
                iIndex = cProject.ChapterByID(BelongsToChID).SceneIndex(InsertAfterScID)

                'add it after
                If iIndex > 0 Then
                    cProject.ChapterByID(BelongsToChID).RemoveSceneByID(ScID)
                    cProject.ChapterByID(BelongsToChID).AppendSceneIDAfterIndex(ScID, iIndex)
                    cProject.ChapterByID(BelongsToChID).Save()
                End If
            End If

            ' The project is saved before the editor opens, so the new scene is written even if
            ' opening the editor fails.
            SaveProject(False)
            EditScene(cProject, ScID, 0)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub fEdit_EditDifferentScene(ByVal NewScID As Integer, ByVal WhichTab As Integer, ByVal SearchString As String)
        ' Switching scenes goes through EditScene, so the target scene is locked and gets its own
        ' editor. The editor that asked is left as it is.
        EditScene(cProject, NewScID, WhichTab)
    End Sub

    Private Sub fEdit_CreateNewScene(ByVal BelongsToChID As Integer, Optional ByVal InsertBeforeScID As Integer = 0, Optional ByVal InsertAfterScID As Integer = 0)
        CreateNewScene(cProject, BelongsToChID, InsertBeforeScID, InsertAfterScID)
    End Sub

    Private Sub fEdit_SettingsChanged(ByVal ScID As Integer)
        'which scene settings were changed?
        'tell all other open editors to change to same settings
        Dim fEdit As frmEditor

        For Each fEdit In colEditors
            ' The editor that raised the event already has the new settings, so only the other
            ' open editors are refreshed.
            If fEdit.ID <> ScID Then
                fEdit.RefreshSettings()
            End If
        Next
    End Sub

    Private Sub Reposition(ByRef fEdit As frmEditor)
        Try
            ' The new editor takes the position of the first open editor found in Normal window
            ' state. If there is none, its own position is left unchanged.
            For iCount As Integer = 1 To colEditors.Count
                Dim fEditor As frmEditor = colEditors(iCount)
                If fEditor.WindowState = FormWindowState.Normal Then
                    fEdit.Left = fEditor.Left
                    fEdit.Top = fEditor.Top
                    Exit For
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region

End Class
