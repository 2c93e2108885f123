' Runs the main window's project lifecycle: loading a project file, showing its chapters, scenes
' and notes, saving, and shutting down. LoadProject closes any open project, loads the file,
' records it through AddToRecent, displays it, returns to the last viewed scene and applies the
' backup policy. Scene display flows from FillSceneList, which rebuilds ListScenes for the
' selected chapter and sets mvarSelectedSceneID, into DisplaySelectedScene, which fills the detail
' fields and reloads the rich-text body only when it differs. Recent files live in numbered
' "Recent" settings that AddToRecent rewrites and UpdateRecent turns into menu items, and numbered
' "BadWord" settings feed both LoadUDW's menu and mnuUDW_Click's search. Shared state includes
' cProject, colEditors, the search fields, RunOnExit and Quitting.
Imports yW5Lib
Imports SJVars
Imports Lorbeto

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a search for one stored problem word; the clicked item's Tag holds the setting number
    ''' that LoadUDW gave it. Any failure, such as an unreadable Tag or setting, is swallowed
    ''' without logging.
    ''' </summary>
    Public Sub mnuUDW_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)

            ' Example: an item tagged 3 reads "BadWord3" and "BadWordReplacement3", the same
            ' numbered keys LoadUDW scans. The search is forced to be case-sensitive and SearchLoc
            ' is reset to 0 before FindNext uses the shared search state.
            SearchString = clsShared.cSettings.sGet("BadWord" & Index, "")
            ProblemWordReplacement = clsShared.cSettings.sGet("BadWordReplacement" & Index, "")
            CaseSensitive = True
            SearchLoc = 0
            FindNext()
        Catch ex As Exception
            'user hasn't set problem words
        End Try
    End Sub

    Public Sub mnuWordTarget_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWordTarget.Click
        Dim frmW As New frmWordTarget(cProject)
        frmW.ShowDialog()
    End Sub

    Public Sub mnuWordUsageCount_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWordUsageCount.Click
        ShowWordUsageCount(cProject)
    End Sub

    Public Sub mnuWritingArticles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWritingArticles.Click
        clsShared.cWWW.VisitSpacejockComAu("Articles.html?" & App.Title)
    End Sub

    Public Sub mnuYWWebPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuYWWebPage.Click
        clsShared.cWWW.VisitSpacejockCom("yWriter5.html?" & App.Title)
    End Sub

    ''' <summary>
    ''' Runs the automatic update check once the app is idle. The error handler logs the fault and
    ''' resumes at the next statement, so one failure does not stop the rest of the tick.
    ''' </summary>
    Private Sub TimerUpdate_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerUpdate.Tick
        On Error GoTo UpdaterTickErr
        If Quitting Then Exit Sub

        ' Returning here leaves the timer enabled, so while an external editor is open the check
        ' is retried on a later tick.
        If Editing() = True Then Exit Sub
        ' Disabled before the auto-check setting is read, so from here on this handler does not
        ' fire again whether or not a check actually runs.
        TimerUpdate.Enabled = False

        If Updater.NoAutoCheck() Then Exit Sub

        If Updater.DoCheckNow Then CheckForUpdate(True, False)

        Exit Sub
UpdaterTickErr:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Delete removes the selected chapters; any other key release, including arrow navigation,
    ''' rebuilds the scene list for whichever chapter is now selected.
    ''' </summary>
    Private Sub ListChapters_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles ListChapters.KeyUp
        Try
            If eventArgs.KeyCode = Keys.Delete Then
                'We disabled the menu item to avoid an annoying split second flash so handle here
                eventArgs.SuppressKeyPress = True

                RemoveSelectedChapters()
            Else
                FillSceneList()
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Double-clicking the scene body or the scene description both open the selected scene for
    ''' editing.
    ''' </summary>
    Private Sub txtBody_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBody.DoubleClick
        EditSelectedScene()
    End Sub

    Private Sub txtChapterDesc_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtChapterDesc.DoubleClick
        EditSelectedChapter()
    End Sub

    Private Sub txtDesc_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDesc.DoubleClick
        EditSelectedScene()
    End Sub

    Private Sub txtNoteEditor_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles txtNoteEditor.LinkClicked
        clsShared.cWWW.WebSiteVisit(e.LinkText)
    End Sub

    ''' <summary>
    ''' Any change to the note title or text enables the save button. FillNoteList clears
    ''' txtNoteEditor, and when that changes the text it also raises this event.
    ''' </summary>
    Private Sub txtNoteEditor_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNoteEditor.TextChanged
        cmdSaveProjectNote.Enabled = True
    End Sub

    Private Sub txtNoteTitle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNoteTitle.TextChanged
        cmdSaveProjectNote.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns True only when the project save succeeds; an exception is logged and yields False.
    ''' The displayed scene is stored first so that LoadProject can return to it on the next open.
    ''' </summary>
    Private Function SaveProject(ByVal CriticalSave As Boolean) As Boolean
        Dim Success As Boolean = False

        Try
            cProject.LastViewedScID = DisplayedSceneID()

            If CriticalSave Then
                Success = cProject.CriticalSave
            Else
                Success = cProject.QuickSave
            End If

            ' Only a successful save refreshes the recent-file settings and menu, the backup
            ' button and the status bar path.
            If Success Then
                AddToRecent(cProject.FileWithPath)

                UpdateRecent()

                UpdateBackupButton()

                tssStatus.Text = cProject.FileWithPath
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Return Success
    End Function

    ''' <summary>
    ''' On Error Resume Next means a failing step is logged and the next statement runs, so the
    ''' splash is still hidden even if loading or display throws.
    ''' </summary>
    Private Sub LoadProject(ByVal Filename As String, ByVal WithSplash As Boolean)
        On Error GoTo LoadProjErr

        ' An open project must close first; a False result from CloseProject abandons the load and
        ' leaves the current project in place.
        If cProject.IsEmpty = False Then
            If CloseProject() = False Then
                MsgBox("Project load cancelled. You must close the existing project first.")
                Exit Sub
            End If
        End If


        If WithSplash Then CreateProjectSplash()

        ' If the load fails, every display step is skipped and only the splash is hidden.
        If cProject.Load(Filename, False) Then
            AddToRecent(Filename)
            tssStatus.Text = Filename

            CloseExternalWindows()

            TabControlMain.SelectedTab = TabChapterScenes  'Show tab in case tab hidden

            ' Clearing the focused item keeps the auto-selected chapter from being highlighted
            ' during the first fill.
            ListChapters.FocusedItem = Nothing 'One item will be auto-selected on the fill sublist. Don't want it highlighted when first loading project

            DisplayProject()    'will highlight item and select first scene

            'Switch if last viewed scene was not first
            If cProject.LastViewedScID <> 0 Then
                ' The stored ID is checked against the loaded scenes so a stale ID from a deleted
                ' scene is ignored and the first scene stays shown.
                If cProject.Scenes.IDUsed(cProject.LastViewedScID) Then
                    DisplaySpecificScene(cProject.LastViewedScID)
                End If
            End If

            ' With AlwaysFullBackup on, a last full backup dated yesterday or earlier triggers
            ' backups to both the project folder and the alternate folder; a backup already made
            ' today skips both.
            If clsShared.cSettings.sGet("AlwaysFullBackup", True) Then
                DailyBackupToolStripMenuItem.Checked = True

                If cProject.LastFullBackup.Date <= Now.Date.AddDays(-1) Then
                    cProject.BackupProject(True)
                    cProject.BackupProjectToAltfolder(True)
                End If
            Else
                DailyBackupToolStripMenuItem.Checked = False

                ' Without automatic backups, the status-bar button nags by age. Example: a last
                ' backup 5 days ago meets the 4-day test but not the 7-day test, so the button
                ' shows in its normal colour; at 7 or more days it turns red, and under 4 days it
                ' is hidden.
                If Me.cProject.LastFullBackup.Date <= Now.Date.AddDays(-7) Then
                    tssBackupButton.Visible = True
                    tssBackupButton.ForeColor = Color.Red
                ElseIf Me.cProject.LastFullBackup.Date <= Now.Date.AddDays(-4) Then
                    tssBackupButton.Visible = True
                Else
                    tssBackupButton.Visible = False
                End If
            End If


        End If

        HideProjectSplash()

        Exit Sub
LoadProjErr:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Shuts the program down: stores window layout and column settings, hides the window, saves
    ''' and unlocks the open project, writes settings and the log, then optionally runs RunOnExit
    ''' before End. The error handler resumes at the next statement, so one failed step does not
    ''' stop the shutdown.
    ''' </summary>
    Private Sub EndProgram()
        On Error GoTo EndProgramExit

        CloseExternalWindows()

        'To avoid a reload, this has to come before we do the CloseProject call
        Quitting = True

        clsShared.cLog.AddAction("Saving settings", "", "")

        ' Splitter and panel sizes are saved so the next start can restore the same layout.
        clsShared.cSettings.sSet("Splitter1", SplitContainer1.Width)

        clsShared.cSettings.sSet("TabSceneHeight", TabControlScene.Height)
        clsShared.cSettings.sSet("NoteEditorHeight", txtNoteEditor.Height)
        clsShared.cSettings.sSet("CharDescHeight", txtCharDesc.Height)
        clsShared.cSettings.sSet("ChapterDescHeight", txtChapterDesc.Height)


        clsShared.cSettings.StoreWindowSettings("Main", Me)

        clsShared.cSettings.StoreColumnSettings("MainChap", ListChapters)
        clsShared.cSettings.StoreColumnSettings("MainScn", ListScenes)
        clsShared.cSettings.StoreColumnSettings("MainProjChar", ListProjectCharacters)
        clsShared.cSettings.StoreColumnSettings("MainProjItem", ListProjectItems)
        clsShared.cSettings.StoreColumnSettings("MainProjLoc", ListProjectLocations)

        clsShared.cSettings.StoreColumnSettings("MainCharUsed", ListCharUsed)
        clsShared.cSettings.StoreColumnSettings("MainCharAll", ListCharAll)
        clsShared.cSettings.StoreColumnSettings("MainItemsUsed", ListItemsUsed)
        clsShared.cSettings.StoreColumnSettings("MainItemsAll", ListItemsAll)
        clsShared.cSettings.StoreColumnSettings("MainLocUsed", ListLocUsed)
        clsShared.cSettings.StoreColumnSettings("MainLocAll", ListLocAll)

        'Close before waiting - feels quicker not to leave the window on screen
        Me.Hide()

        ' Lets the hide take effect on screen before the slower save work begins.
        cDelay.DoEvents()

        ' An open project gets a critical save and is unlocked; with no project open the
        ' LastProjectFile setting is removed.
        If cProject.IsEmpty = False Then
            SaveProject(True) 'A critical save will also do a backup
            cProject.UnlockProject(cProject.FileWithPath)
        Else
            clsShared.cSettings.DeleteSettingByName("LastProjectFile")
        End If
        RemoveProjectHandlers()

        ' Settings are written after SaveProject because a successful save rewrites the Recent
        ' entries through AddToRecent.
        clsShared.cSettings.SaveSettings(SETTINGS_FILE)

        cProject = Nothing ' (set module var to free resources)

        ' RunOnExit is the downloaded update file path set by Updater_InstallFile.
        If RunOnExit <> "" Then
            clsShared.cLog.AddAction("Running " & RunOnExit, "", "")
        End If

        clsShared.cLog.AddAction("Closed down " & App.Title, "", "")

        clsShared.cLog.WriteActionsToLog()

        'Extra time for antivirus to do its thing
        If RunOnExit <> "" Then
            ' The one-second delays around RunFile give the saved files and log time to settle
            ' before and after the launch.
            cDelay.Delay(1)
            clsShared.cFile.RunFile(RunOnExit)
            cDelay.Delay(1)
        End If

        End
EndProgramExit:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Shows the translated reason and then goes through the full shutdown, so the project is still
    ''' saved and unlocked.
    ''' </summary>
    Private Sub ErrorExit(ByVal Reason As String)
        clsShared.cLang.TransMsgBox(Reason)
        EndProgram()
    End Sub

    ''' <summary>
    ''' Rebuilds ListNotes from cProject.Notes with nothing selected, then calls
    ''' DisplaySelectedNote. SuppressUpdate is set for the rebuild and cleared before that call.
    ''' </summary>
    Private Sub FillNoteList()
        Dim n As clsNote
        Dim lvi As ListViewItem

        Try
            SuppressUpdate = True

            ListNotes.Items.Clear()
            txtNoteEditor.Text = ""

            For Each n In cProject.Notes
                lvi = ListNotes.Items.Add(n.Title)
                ' The note ID goes into both Tag and Name; Name gives the item a key for lookup by
                ' ID.
                lvi.Tag = CStr(n.ID)
                lvi.Name = CStr(n.ID)
                lvi.Selected = False    'Don't start by selecting one
            Next

            SuppressUpdate = False

            ' Only focus is placed on the top item; no note is selected after a fill.
            If ListNotes.Items.Count > 0 Then
                ListNotes.FocusedItem = ListNotes.TopItem
            End If

            DisplaySelectedNote()
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds ListScenes for the selected chapter and selects one scene, which then drives
    ''' DisplaySelectedScene.
    ''' </summary>
    Private Sub FillSceneList(Optional ByVal SetToScID As Integer = 0)
        'SetToID can be called from external window and will highlight that scene (after a scene refill for example)
        On Error GoTo FillSLErr

        Dim i As Integer, CurrentScID As Integer
        Dim l As ListViewItem
        Dim lvIndex As String
        Dim intChID As Integer = SelectedChapterID()
        Dim scn As clsScene

        ' Defaulting to the displayed scene keeps the same scene selected after a plain refill.
        If SetToScID = 0 Then SetToScID = DisplayedSceneID()

        ' With no chapter selected the list is not rebuilt; only the hint tooltip is shown.
        If intChID = 0 Then
            ToolTip1.SetToolTip(ListScenes, "Use the Scene menu to add a scene." & vbNewLine & "If the menu is greyed out, add one or more chapters to your project first.")
            Exit Sub
        Else
            ToolTip1.SetToolTip(ListScenes, "")
        End If

        ListScenes.Items.Clear()

        With cProject.ChapterByID(intChID)
            ' Chapter scene indexes run from 1 to SceneCount, in the chapter's scene order.
            For i = 1 To .SceneCount
                CurrentScID = .SceneIDByIndex(i)
                scn = cProject.SceneByID(CurrentScID)

                'We will just create with key from ID, and provide a dummy display value we will never show
                l = ListScenes.Items.Add(CStr(CurrentScID), "Dummy", "")

                ' Columns and Tag are filled by UpdateListItemFromScene, so the "Dummy" text added
                ' just before is never displayed.
                UpdateListItemFromScene(l, CurrentScID)
                l.Selected = False 'Don't start by selecting one
            Next i
        End With

        ' Example: refilling with SetToScID 12 selects the item keyed "12" if this chapter
        ' contains that scene; otherwise the first item is selected and its Tag supplies
        ' mvarSelectedSceneID.
        If ListScenes.Items.Count > 0 Then
            lvIndex = CStr(SetToScID)
            If ListScenes.Items.ContainsKey(lvIndex) Then
                l = ListScenes.Items.Item(lvIndex)
                mvarSelectedSceneID = SetToScID
            Else
                l = ListScenes.Items.Item(0)
                mvarSelectedSceneID = CInt(l.Tag)
            End If
            l.Selected = True
            ListScenes.FocusedItem = l
            l.EnsureVisible()
            ' An empty chapter clears the scene fields instead of displaying anything.
            DisplaySelectedScene()
        Else
            'No scenes
            ClearSceneDetails(True)
        End If

        Exit Sub
FillSLErr:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    ''' <summary>
    ''' Shows the scene in mvarSelectedSceneID; an ID of zero or less clears all scene fields
    ''' instead. Each group of fields has its own Try so that one failure does not stop the others
    ''' from filling.
    ''' </summary>
    Private Sub DisplaySelectedScene()
        Dim lngScID As Integer = mvarSelectedSceneID
        Dim ScC As clsScene

        If lngScID <= 0 Then
            ClearSceneDetails(True)
            Exit Sub
        End If

        ScC = cProject.SceneByID(lngScID)

        ClearSceneDetails(False)
        ' The displayed ID is recorded after the clear and before filling, so DisplayedSceneID
        ' already reports this scene while the fields load.
        mvarDisplayedSceneID = lngScID

        TabControlMain.SuspendLayout()

        Try
            txtSceneTitle.Text = ScC.Title
            ' Tag holds the title as loaded, separate from the editable Text.
            txtSceneTitle.Tag = ScC.Title

            txtDesc.Text = ScC.DescText
            txtDesc.Select(0, 0)

            txtSceneNotes.Text = ScC.Notes
            txtSceneNotes.Select(0, 0)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


        'Need to do here in case tab selected is not richedit while selecting a new scene
        Try

            ' The character, item and location lists are refreshed whichever tab is showing, so
            ' they never lag behind the selected scene.
            cFill.FillCharInScene(cProject, ListCharUsed, lngScID, False)
            cFill.FillItemsInScene(cProject, ListItemsUsed, lngScID)
            cFill.FillLocationsInScene(cProject, ListLocUsed, lngScID)

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            FillGoals(lngScID)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        DisplayTabIcons()

        ' Layout is suspended around the field updates, and events are processed before it resumes
        ' so the new values paint together.
        My.Application.DoEvents()

        TabControlMain.ResumeLayout()


        Try
            Dim diffBody As Boolean = False
            'The Text property of the textbox is different from the scene because it hasn't
            'converted newlines, so count of chars is more reliable
            If txtBody.Rtf.Length <> ScC.TextRTF.Length Then diffBody = True
            ' The body is reloaded only when the RTF length or the plain text differs from the
            ' stored scene, so showing the same unchanged scene again skips the costly RTF
            ' rebuild.
            If diffBody = False And txtBody.Text <> ScC.ConvertedToPlainText Then diffBody = True

            If diffBody Then
                txtBody.SuspendLayout()

                ' The background colour is assigned only when it differs from the EditorBG5
                ' setting, which avoids a needless repaint.
                If txtBody.BackColor <> clsShared.cSettings.sGet("EditorBG5", SystemColors.Window) Then
                    txtBody.BackColor = clsShared.cSettings.sGet("EditorBG5", SystemColors.Window)
                End If

                txtBody.Text = "" 'Run before RTF so we can DELETE other styles (the RTF load only applies if tags are present) and user options chosen
                Try
                    'Supressing these dropped a crash report for RTFLoad
                    ' Mono reads any text as RTF: text that does not start as RTF is shown as plain text.
                    If Not clsRTF.IsRTF(ScC.TextRTF) Then Throw New ArgumentException("Not RTF")
                    ' RTBHidden is a staging control: stored text is loaded there first and then
                    ' converted into txtBody.
                    RTBHidden.Rtf = ScC.TextRTF
                Catch
                    ' Reached when the stored text is not RTF or fails to load; it is then shown
                    ' as plain text in the editor font, which defaults to Segoe UI at size 10.
                    Dim EditorFontName As String = clsShared.cSettings.sGet("EditorFontName", "Segoe UI")
                    Dim EditorFontSize As Single = clsShared.cSettings.sGet("EditorFontSize", CType(10, Single))

                    RTBHidden.Font = New System.Drawing.Font(EditorFontName, EditorFontSize)
                    RTBHidden.Text = ScC.TextRTF
                End Try

                ' Mono's own RTF writer corrupts characters above 127, so the text goes across through clsRTF.
                txtBody.Rtf = New clsRTF(clsShared.cLog, clsShared.cSettings).GetRTF(RTBHidden)
                ' Selecting everything applies the EditorFG5 text colour to the whole body; the
                ' caret then goes back to the start.
                txtBody.SelectAll()
                Try
                    txtBody.SelectionColor = clsShared.cSettings.sGet("EditorFG5", SystemColors.WindowText)
                Catch ex As Exception
                    clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
                txtBody.Select(0, 0)

                txtBody.ResumeLayout()

                My.Application.DoEvents()
            End If

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' Editing on the main screen is enabled only when colEditors has no entry keyed by this
        ' scene's ID.
        If colEditors.Contains(CStr(lngScID)) = False Then EnableMainScreenSceneEdits()

    End Sub

    ''' <summary>
    ''' Fills the three scene-structure fields and keeps each loaded value in its Tag. A reaction
    ''' scene relabels them Reaction, Dilemma and Decision; any other scene uses Goal, Conflict and
    ''' Outcome, all through the translation table.
    ''' </summary>
    Private Sub FillGoals(ByVal ScID As Integer)
        Try
            With cProject.SceneByID(ScID)
                txtGoal.Text = .Goal
                txtGoal.Tag = .Goal
                txtOutcome.Text = .Outcome
                txtOutcome.Tag = .Outcome
                txtConflict.Text = .Conflict
                txtConflict.Tag = .Conflict

                If .ReactionScene = True Then
                    lblGoal.Text = clsShared.cLang.GetTranslation("Reaction")
                    lblConflict.Text = clsShared.cLang.GetTranslation("Dilemma")
                    lblOutcome.Text = clsShared.cLang.GetTranslation("Decision")
                Else
                    lblGoal.Text = clsShared.cLang.GetTranslation("Goal")
                    lblConflict.Text = clsShared.cLang.GetTranslation("Conflict")
                    lblOutcome.Text = clsShared.cLang.GetTranslation("Outcome")
                End If

            End With

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The Beta flag selects both the version and details links and the updater executable name;
    ''' the current version and product name go to the updater for comparison.
    ''' </summary>
    Private Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal Beta As Boolean)
        Dim strVersionLink As String = clsShared.cWWW.GenVersionLink(ProgName, Beta)
        Dim strDetailsLink As String = clsShared.cWWW.GenDetailsLink(ProgName, Beta)
        Dim strUpdater As String

        If Beta Then
            strUpdater = "yWriter6BetaUpd.exe"
        Else
            strUpdater = "yWriter6Upd.exe"
        End If

        Updater.CheckForUpdate(SuppressForm, strVersionLink, strDetailsLink, strUpdater, DATAPATH, My.Application.Info.Version.ToString, My.Application.Info.ProductName)
    End Sub
    ''' <summary>
    ''' Update progress and availability are reported on the status bar.
    ''' </summary>
    Private Sub Updater_NewVersionAvailable(ByVal VersionString As String) Handles Updater.NewVersionAvailable
        tssStatus.Text = VersionString & " is available. Click here for details."
    End Sub


    Public Sub Updater_Finished() Handles Updater.Finished
        clsShared.cLog.LogEvent("Updater has finished.", False)
    End Sub

    Public Sub Updater_Status(ByVal Message As String) Handles Updater.Status
        tssStatus.Text = Message
    End Sub

    ''' <summary>
    ''' The update file path is stored in RunOnExit, which EndProgram launches after the project and
    ''' settings have been saved.
    ''' </summary>
    Public Sub Updater_InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String) Handles Updater.InstallFile
        RunOnExit = IO.Path.Combine(SaveToFolder, UpdateFilename)
    End Sub


    ''' <summary>
    ''' Selects the last search hit in txtBody, switching to the first scene tab first. Errors are
    ''' ignored.
    ''' </summary>
    Private Sub DisplaySearchResult()
        Try
            'if its not on the main body tab, go to it
            If TabControlScene.SelectedIndex <> 0 Then TabControlScene.SelectedIndex = 0
            'otherwise just find it

            If UseRegex Then
                ' SearchLoc is 1-based while Select takes a 0-based start. Example: SearchLoc 5
                ' with "very" selects four characters starting at offset 4. A regex match uses the
                ' length of the text it found, since its length can vary.
                txtBody.Select(SearchLoc - 1, Len(SearchRegexFound))
            Else
                txtBody.Select(SearchLoc - 1, Len(SearchString))
            End If

            txtBody.Focus()

            cDelay.DoEvents()
        Catch ex As Exception
            'No need to log
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the problem-word menu: first the setup item, tagged "0", then one search item for
    ''' each non-blank setting BadWord1 to BadWord30.
    ''' </summary>
    Private Sub LoadUDW()
        Try
            Dim i As Integer
            Dim UDWItem As ToolStripMenuItem
            Dim UDW As String = ""

            mnuUD.DropDownItems.Clear()

            'Index 0 is the menu item that opens the problem word setup
            UDWItem = New ToolStripMenuItem
            UDWItem.Text = "Edit problem words"
            UDWItem.Tag = "0"

            mnuUD.DropDownItems.Add(UDWItem)

            AddHandler UDWItem.Click, AddressOf mnuUDWSetup_Click

            For i = 1 To 30
                UDW = clsShared.cSettings.sGet("BadWord" & i, "")

                If UDW <> "" Then
                    UDWItem = New ToolStripMenuItem
                    UDWItem.Text = "Search for '" & UDW & "'"
                    ' Blank settings are skipped, so menu position and setting number can differ.
                    ' Example: only BadWord2 and BadWord7 set gives two search items tagged 2 and
                    ' 7.
                    UDWItem.Tag = i
                    mnuUD.DropDownItems.Add(UDWItem)

                    AddHandler UDWItem.Click, AddressOf mnuUDW_Click
                End If
            Next i
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Private Sub mnuUDWSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim fpw As New frmProblemWords

        fpw.ShowDialog()

        ' The menu is rebuilt after the dialog closes so that added or removed words show up at
        ' once.
        LoadUDW()
    End Sub

    ''' <summary>
    ''' Moves Filename to the front of the recent-file list. All Recent0 to Recent36 settings are
    ''' read and deleted, duplicates are dropped while first-seen order is kept, any existing copy
    ''' of Filename is removed, and the list is rewritten from Recent0.
    ''' </summary>
    Private Sub AddToRecent(ByVal Filename As String)
        Dim i As Integer, j As Integer, strWork As String
        Dim c As Collection
        Dim strFilename As String = ""

        Try
            c = New Collection
            'Pick out unique values from the stored recent files
            For i = 0 To 36
                strFilename = clsShared.cSettings.sGet("Recent" & i, "")
                clsShared.cSettings.DeleteSettingByName("Recent" & i)

                If strFilename <> "" Then
                    For j = 1 To c.Count
                        strWork = CStr(c.Item(j))
                        If strWork = strFilename Then
                            strFilename = ""
                            Exit For
                        End If
                    Next
                    If strFilename <> "" Then c.Add(Item:=strFilename)
                End If
            Next
            'Make room for new entry
            If c.Count = 0 Then
                c.Add(Item:=Filename)
            Else
                ' Removal walks backwards so that deleting an entry does not shift the positions
                ' still to be checked. Example: stored A, B, A and adding B gives [A, B], then
                ' [A], then [B, A], written as Recent0=B and Recent1=A.
                For j = c.Count To 1 Step -1
                    strWork = CStr(c.Item(j))
                    If strWork = Filename Then c.Remove(j)
                Next
                'Add to beginning
                c.Add(Item:=Filename, Before:=1)
            End If

            For i = 1 To c.Count
                strWork = CStr(c.Item(i))
                If strWork <> "" Then
                    ' Collection positions start at 1, so position i is written to setting
                    ' Recent(i - 1).
                    clsShared.cSettings.sSet("Recent" & (i - 1), strWork)
                End If
            Next
            UpdateRecent()
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the Open Recent menu from Recent0 to Recent(MAXRECENT). A slot is kept only if it
    ''' is non-blank, has a yw5, ywc5 or yw6 extension and the file exists; any other slot has its
    ''' setting deleted.
    ''' </summary>
    Private Sub UpdateRecent()
        Dim intCount As Integer
        Dim i As Integer
        Dim mnuTemp As ToolStripMenuItem
        Dim strFilename As String = ""
        Dim blAdd As Boolean

        On Error GoTo UpdateRecentErr

        mnuOpenRecent.DropDownItems.Clear()

        For i = 0 To MAXRECENT
            strFilename = clsShared.cSettings.sGet("Recent" & i, "")

            blAdd = True

            If strFilename = "" Then blAdd = False

            'Rogue file removal code. Matches open project anyway so no biggy. This is only as exception shouldn't be on it anyway but easier than
            'getting marooned with an unfixable issue with a product that is designed to fix our issues!
            If clsShared.cFile.ExtOnly(strFilename).ToLower <> "yw5" And clsShared.cFile.ExtOnly(strFilename).ToLower <> "ywc5" And clsShared.cFile.ExtOnly(strFilename).ToLower <> "yw6" Then blAdd = False

            If clsShared.cFile.FileExists(strFilename) = False Then blAdd = False

            If blAdd = True Then
                mnuTemp = New ToolStripMenuItem
                mnuTemp.Tag = strFilename
                ' Tag keeps the full path for mnuRecent_Click, while the text shows only the last
                ' folder and the file name.
                mnuTemp.Text = IO.Path.Combine(clsShared.cFile.LastFolder(clsShared.cFile.PathOnly(strFilename)), clsShared.cFile.FileOnly(strFilename))
                mnuOpenRecent.DropDownItems.Add(mnuTemp)
                AddHandler mnuTemp.Click, AddressOf mnuRecent_Click
                intCount += 1
            Else
                clsShared.cSettings.DeleteSettingByName("Recent" & i)
            End If
        Next

        ' The window is brought forward only when no external scene editors are open, so it does
        ' not cover them.
        If Editing() = False Then Me.BringToFront()

        Exit Sub
UpdateRecentErr:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True while colEditors holds any open external editor; an error counts as not
    ''' editing. TimerUpdate_Tick and UpdateRecent both consult it.
    ''' </summary>
    Private Function Editing() As Boolean
        Try
            If colEditors.Count > 0 Then
                Editing = True
            Else
                Editing = False
            End If
        Catch ex As Exception
            Editing = False
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
End Class
