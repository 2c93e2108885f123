' Handles the main window's scene detail fields, the text search across scenes, and exporting
' selected chapters to a separate project file. The lost-focus handlers write edited text back to
' the scene on display and refresh the tab icons; some compare against the scene's stored value
' and others against the control's Tag. DoFind keeps its position in form-level state
' (SearchChapterIndex, SearchSceneIndex, SearchLoc) between calls, so repeated FindNext or
' FindPrevious calls continue from the last hit. While it moves the chapter and scene lists it
' sets SuppressUpdate, and ListScenes_SelectedIndexChanged reads that flag to skip redisplaying
' the scene. The export reloads the saved project from disk, strips it down to the selected
' chapters and whatever those chapters' scenes use, and writes it to a new file in the export
' folder.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Text.RegularExpressions
Imports SJVars.clsShared
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Find routines"

#End Region ' Find routines

    Private Sub UpdateBackupButton()
        ' Only the date parts are compared, so the time of day is ignored. A backup 7 or more days
        ' old shows the button in red; one 4 to 6 days old shows it without setting a colour. For
        ' example, a backup made 5 days ago fails the first test and passes the second.
        If cProject.LastFullBackup.Date <= Now.Date.AddDays(-7) Then
            tssBackupButton.Visible = True
            tssBackupButton.ForeColor = Color.Red
        ElseIf cProject.LastFullBackup.Date <= Now.Date.AddDays(-4) Then
            tssBackupButton.Visible = True
        Else
            tssBackupButton.Visible = False
        End If
    End Sub

    Private Sub TriggerErrorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TriggerErrorToolStripMenuItem.Click
        ' Raises a test error through the shared error dialog, passing this handler as the method
        ' that reports it.
        cShowError.ShowErr("Test Error", System.Reflection.MethodInfo.GetCurrentMethod, "")
    End Sub

    Private Sub txtDesc_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles txtDesc.LinkClicked
        Call cWWW.WebSiteVisit(e.LinkText)
    End Sub

    ''' <summary>
    ''' Writes the description back only when it differs from the scene's stored text, so leaving
    ''' the box unchanged does not touch the scene. A displayed ID of 0 or less means no scene is
    ''' loaded, for example after the scene list has emptied.
    ''' </summary>
    Private Sub txtDesc_LostFocus(sender As Object, e As EventArgs) Handles txtDesc.LostFocus
        If DisplayedSceneID() > 0 Then
            Dim SelectedSceneID As Integer = DisplayedSceneID()
            Dim cScene As yW5Lib.clsScene = cProject.SceneByID(SelectedSceneID)
            If cScene.DescText <> Me.txtDesc.Text Then
                cScene.DescText = txtDesc.Text
                DisplayTabIcons()
            End If
        End If
    End Sub

    Private Sub txtDesc_TextChanged(sender As Object, e As EventArgs) Handles txtDesc.TextChanged

    End Sub

    Private Sub txtSceneNotes_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles txtSceneNotes.LinkClicked
        Call cWWW.WebSiteVisit(e.LinkText)
    End Sub

    ''' <summary>
    ''' Same pattern as the description box: the notes are compared with the scene's own value
    ''' before anything is written.
    ''' </summary>
    Private Sub txtSceneNotes_LostFocus(sender As Object, e As EventArgs) Handles txtSceneNotes.LostFocus
        If DisplayedSceneID() > 0 Then
            Dim SelectedSceneID As Integer = DisplayedSceneID()
            Dim cScene As yW5Lib.clsScene = cProject.SceneByID(SelectedSceneID)
            If cScene.Notes <> Me.txtSceneNotes.Text Then
                cScene.Notes = txtSceneNotes.Text
                DisplayTabIcons()
            End If
        End If
    End Sub

    Private Sub txtGoal_LostFocus(sender As Object, e As EventArgs) Handles txtGoal.LostFocus
        If DisplayedSceneID() > 0 Then
            Dim SelectedSceneID As Integer = DisplayedSceneID()
            Dim cScene As yW5Lib.clsScene = cProject.SceneByID(SelectedSceneID)
            ' Unlike the description and notes, this compares with the Tag, which holds the last
            ' text loaded or saved. The code that fills the field has to set the Tag, or the first
            ' focus loss will always write the value back.
            If Not CStr(txtGoal.Tag) = Me.txtGoal.Text Then
                cScene.Goal = txtGoal.Text
                txtGoal.Tag = txtGoal.Text
                DisplayTabIcons()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets both Text and Tag to empty, so a later focus loss on an empty box sees no change and
    ''' writes nothing to the scene.
    ''' </summary>
    Private Sub ClearGoalFields()
        txtGoal.Text = ""
        txtGoal.Tag = ""
        txtOutcome.Text = ""
        txtOutcome.Tag = ""
        txtConflict.Text = ""
        txtConflict.Tag = ""
        DisplayTabIcons()
    End Sub


    Private Sub txtConflict_LostFocus(sender As Object, e As EventArgs) Handles txtConflict.LostFocus
        If DisplayedSceneID() > 0 Then
            Dim SelectedSceneID As Integer = DisplayedSceneID()
            Dim cScene As yW5Lib.clsScene = cProject.SceneByID(SelectedSceneID)
            ' The Tag is updated after the write, so a second focus loss without new edits does
            ' nothing.
            If Not CStr(txtConflict.Tag) = Me.txtConflict.Text Then
                cScene.Conflict = txtConflict.Text
                txtConflict.Tag = txtConflict.Text
                DisplayTabIcons()
            End If
        End If
    End Sub

    Private Sub txtOutcome_LostFocus(sender As Object, e As EventArgs) Handles txtOutcome.LostFocus
        If DisplayedSceneID() > 0 Then
            Dim SelectedSceneID As Integer = DisplayedSceneID()
            Dim cScene As yW5Lib.clsScene = cProject.SceneByID(SelectedSceneID)
            ' Same Tag comparison as the goal and conflict boxes; the scene's Outcome is set only
            ' when the text has changed since it was last loaded or saved.
            If Not CStr(txtOutcome.Tag) = Me.txtOutcome.Text Then
                cScene.Outcome = txtOutcome.Text
                txtOutcome.Tag = txtOutcome.Text
                DisplayTabIcons()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets mvarSelectedSceneID from the focused row's Tag, which holds the scene ID. With no
    ''' focused row it falls back to the first row. With an empty list the ID becomes 0 and scene
    ''' editing is locked. Exceptions are logged, not rethrown.
    ''' </summary>
    Private Sub ListScenes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListScenes.SelectedIndexChanged
        Try
            Dim ListBox As ListView = CType(sender, ListView)
            If ListBox.FocusedItem Is Nothing Then
                If ListBox.Items.Count > 0 Then
                    ' Choose the first item instead
                    mvarSelectedSceneID = CInt(ListBox.Items(0).Tag)
                Else
                    mvarSelectedSceneID = 0
                    LockMainScreenSceneEdits()
                End If
            Else
                mvarSelectedSceneID = CInt(ListBox.FocusedItem.Tag)
            End If
            ' DoFind sets SuppressUpdate while it changes the selection, so the scene is not
            ' redisplayed here in the middle of a search.
            If SuppressUpdate = False Then
                DisplaySelectedScene()
            Else
                cLog.AddAction("Scene list update suppressed", "", "")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub DisplayTabIcons()
        Try
            ' The description test does not trim, so a description of only spaces still shows the
            ' icon, while the notes and goal tests below trim first.
            If txtDesc.Text = "" Then
                tabSceneDescription.ImageKey = ""
            Else
                tabSceneDescription.ImageKey = "desc"
            End If

            If txtSceneNotes.Text.Trim = "" Then
                tabSceneNotes.ImageKey = ""
            Else
                tabSceneNotes.ImageKey = "yw_Note_16_ico.ico"
            End If

            ' String concatenation binds tighter than "=", so the three trimmed texts are joined
            ' before the comparison. The goals icon shows when any one of the three is not blank.
            If txtGoal.Text.Trim & txtOutcome.Text.Trim & txtConflict.Text.Trim = "" Then
                tabSceneGoals.ImageKey = ""
            Else
                tabSceneGoals.ImageKey = "goal"
            End If

            ' The items, locations and characters icons depend on how many rows their lists hold,
            ' not on any text.
            If ListItemsUsed.Items.Count > 0 Then
                tabSceneItems.ImageKey = "item"
            Else
                tabSceneItems.ImageKey = ""
            End If

            If ListLocUsed.Items.Count > 0 Then
                tabSceneLocations.ImageKey = "location"
            Else
                tabSceneLocations.ImageKey = ""
            End If

            If ListCharUsed.Items.Count > 0 Then
                tabSceneCharacters.ImageKey = "character"
            Else
                tabSceneCharacters.ImageKey = ""
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub txtSceneNotes_TextChanged(sender As Object, e As EventArgs) Handles txtSceneNotes.TextChanged

    End Sub


#Region "Find and Replace"

    Private Sub FindNext()
        ' The direction value is passed on as the For ... Step value in DoFind, so it must be
        ' exactly 1 or -1.
        Dim Direction As Integer = 1 ' search downwards
        DoFind(Direction)
    End Sub

    Private Sub FindPrevious()
        Dim Direction As Integer = -1 ' search upwards
        DoFind(Direction)
    End Sub

    ''' <summary>
    ''' Do the find from the selected location
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DoFind(Stepping As Integer)
        ' SearchLoc is the 1-based position of the last hit in the current scene's plain text, and
        ' 0 means start afresh. Scene indices here are 0-based; SceneIDByIndex is given the index
        ' plus one.
        Dim Found As Boolean
        Dim cSearchChapter As yW5Lib.clsChapter
        Dim cSearchScene As yW5Lib.clsScene
        Dim sSearchText As String = ""
        Dim CurrentChapterID As Integer = 0
        Dim CurrentChapterIndex As Integer
        Dim CurrentSceneIndex As Integer

        ' A search string starting with "@Regex " (seven characters) is treated as a pattern, and
        ' Substring(7) below removes that prefix. Otherwise the search is a plain substring match
        ' that follows CaseSensitive.
        If SearchString.StartsWith("@Regex ") Then UseRegex = True Else UseRegex = False
        SearchSceneID = 0
        Dim SceneText As New RichTextBox

        ' Returns before the Try is entered, so the RichTextBox is disposed here and not in the
        ' Finally.
        If SearchString = "" Then
            SceneText.Dispose()
            ShowFind()
            Exit Sub
        End If

        ' A chapter index of -1 means no search has begun: backward searches start at the last
        ' chapter and forward searches at the first. The next line keeps a backward start inside
        ' the list when the stored index has run past its end.
        If SearchChapterIndex = -1 Then
            If Stepping = -1 Then
                SearchChapterIndex = Me.ListChapters.Items.Count - 1
            Else
                SearchChapterIndex = 0
            End If
        End If
        If SearchChapterIndex >= Me.ListChapters.Items.Count AndAlso Stepping = -1 Then SearchChapterIndex = Me.ListChapters.Items.Count - 1
        If SearchSceneIndex = -1 AndAlso Stepping <> -1 Then SearchSceneIndex = 0

        SuppressUpdate = True
        Try
            For CurrentChapterIndex = SearchChapterIndex To (If(Stepping = -1, 0, Me.ListChapters.Items.Count - 1)) Step Stepping
                CurrentChapterID = CInt(Me.ListChapters.Items(CurrentChapterIndex).Tag)
                cSearchChapter = cProject.ChapterByID(CurrentChapterID)
                If Stepping = -1 Then
                    'The first time only
                    If SearchSceneIndex = -1 Then
                        SearchSceneIndex = cSearchChapter.SceneCount - 1
                    Else
                        If SearchSceneIndex >= cSearchChapter.SceneCount Then
                            SearchSceneIndex = cSearchChapter.SceneCount - 1
                        End If
                    End If
                End If
                For CurrentSceneIndex = SearchSceneIndex To (If(Stepping = -1, 0, cSearchChapter.SceneCount - 1)) Step Stepping
                    cSearchScene = cProject.SceneByID(cSearchChapter.SceneIDByIndex(CurrentSceneIndex + 1))
                    Try
                        ' The scene text is loaded as RTF to get its plain text. If the stored
                        ' value is not valid RTF, it is used as plain text instead.
                        SceneText.Rtf = cSearchScene.TextRTF
                    Catch
                        SceneText.Text = cSearchScene.TextRTF
                    End Try
                    sSearchText = SceneText.Text
                    If Stepping = -1 Then
                        ' Going backward, a SearchLoc of 0 becomes Length + 1, so the search
                        ' starts from the end. For a 10-character text, InStrRev then starts at
                        ' 10. After a hit at position 5, the next search starts at 4, so the same
                        ' hit is not found again.
                        If SearchLoc = 0 Then SearchLoc = sSearchText.Length + 1
                        ' A previous hit at position 1 leaves nothing to its left, so SearchLoc
                        ' drops to 0 and the search moves on to the earlier scene.
                        If SearchLoc > 1 Then
                            If UseRegex Then
                                Dim myRegex = SearchString.Substring(7)
                                ' With RightToLeft, the start index is where the leftward scan
                                ' begins. SearchLoc - 1 is the 0-based start of the previous hit,
                                ' so only text before that hit is searched.
                                Dim match = New Regex(myRegex, RegexOptions.RightToLeft).Match(sSearchText, SearchLoc - 1)
                                If match.Success Then
                                    SearchLoc = match.Index + 1
                                    SearchRegexFound = match.Value
                                Else
                                    SearchLoc = 0
                                    SearchRegexFound = ""
                                End If
                            Else
                                If CaseSensitive Then
                                    SearchLoc = InStrRev(sSearchText, SearchString, SearchLoc - 1, CompareMethod.Binary)
                                Else
                                    SearchLoc = InStrRev(sSearchText, SearchString, SearchLoc - 1, CompareMethod.Text)
                                End If
                            End If
                        Else
                            SearchLoc = 0
                        End If
                    Else
                        If UseRegex Then
                            Dim myRegex = SearchString.Substring(7)
                            ' The 0-based start index equals the previous 1-based hit position,
                            ' which is one character past where that hit began. For example, a
                            ' match at 0-based 4 stores SearchLoc 5, and the next scan starts at
                            ' 0-based 5.
                            Dim match = New Regex(myRegex).Match(sSearchText, SearchLoc)
                            If match.Success Then
                                SearchLoc = match.Index + 1
                                SearchRegexFound = match.Value
                            Else
                                SearchLoc = 0
                                SearchRegexFound = ""
                            End If
                        Else
                            If CaseSensitive Then
                                ' InStr starts at SearchLoc + 1, so on a fresh search (SearchLoc
                                ' 0) it scans from position 1. After a hit it scans from the
                                ' character after that hit's start.
                                SearchLoc = InStr(SearchLoc + 1, sSearchText, SearchString, CompareMethod.Binary)
                            Else
                                SearchLoc = InStr(SearchLoc + 1, sSearchText, SearchString, CompareMethod.Text)
                            End If
                        End If
                    End If
                    If SearchLoc > 0 Then
                        SearchSceneID = cSearchScene.ID
                        Found = True
                        Exit For
                    End If
                Next
                If Found Then Exit For
                'Here, we clear the stored search loc - otherwise we won't find subsequent occurences
                'But we only do this for the first loop
                If Stepping = -1 Then SearchSceneIndex = -1 Else SearchSceneIndex = 0
                SearchLoc = 0
            Next

            ' On a hit, Exit For leaves these at the chapter and scene that matched, and the next
            ' call resumes there. If nothing was found, both loops ran to completion and the
            ' stored values are one step past their ends.
            SearchChapterIndex = CurrentChapterIndex
            SearchSceneIndex = CurrentSceneIndex

            If Found = False Then
                cLang.TransMsgBox("No more matches")
            Else
                Dim TriggerUpdate As Boolean
                ' The chapter list is keyed by chapter ID strings. If the found scene's chapter is
                ' not the one in focus, that chapter is selected and the scene list is refilled
                ' for the found scene. Otherwise only the scene row's selection is changed.
                If ListChapters.FocusedItem Is Nothing Then
                    TriggerUpdate = True
                Else
                    If CInt(ListChapters.FocusedItem.Tag) = CurrentChapterID Then
                        TriggerUpdate = False
                    Else
                        ' Deselect previously selected
                        ListChapters.FocusedItem.Selected = False
                        TriggerUpdate = True
                    End If
                End If
                If TriggerUpdate Then
                    ListChapters.FocusedItem = ListChapters.Items(CStr(CurrentChapterID))
                    ListChapters.FocusedItem.Selected = True
                    ListChapters.FocusedItem.EnsureVisible()
                    FillSceneList(SearchSceneID)
                Else
                    If ListScenes.Items.ContainsKey(CStr(SearchSceneID)) Then
                        If Not ListScenes.Items.Item(CStr(SearchSceneID)).Selected Then
                            If ListScenes.SelectedItems.Count > 0 Then
                                ' Selected rows are cleared from the last to the first, because
                                ' clearing a row removes it from SelectedItems and would shift the
                                ' indices of rows not yet visited.
                                For j As Integer = ListScenes.SelectedItems.Count - 1 To 0 Step -1
                                    ListScenes.SelectedItems.Item(j).Selected = False
                                Next
                            End If
                            If ListScenes.Items.ContainsKey(CStr(SearchSceneID)) Then
                                ListScenes.Items.Item(CStr(SearchSceneID)).Selected = True
                                ListScenes.Items.Item(CStr(SearchSceneID)).EnsureVisible()
                            End If
                        End If
                    End If
                End If
                ' The scene is reloaded only when another scene is on display. DisplaySearchResult
                ' then shows the hit in the scene that is loaded.
                If mvarDisplayedSceneID <> SearchSceneID Then
                    mvarSelectedSceneID = SearchSceneID
                    DisplaySelectedScene()
                End If
                Call DisplaySearchResult()
            End If
            SuppressUpdate = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        Finally
            ' Resetting SuppressUpdate in the Finally block keeps the scene list from staying
            ' suppressed when the search throws.
            SuppressUpdate = False
            SceneText.Dispose()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Return the entity ID
    ''' </summary>
    ''' <param name="SelectedList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetIDFromFocusedItemTag(ByRef SelectedList As ListView) As Integer
        ' Returns -1 when no row has focus or when the row's Tag cannot be converted to an
        ' integer; the conversion error is swallowed.
        Dim Item As ListViewItem = SelectedList.FocusedItem
        GetIDFromFocusedItemTag = -1
        Try
            If Not Item Is Nothing Then
                GetIDFromFocusedItemTag = CInt(Item.Tag)
            End If
        Catch ex As Exception

        End Try
    End Function


    Private Sub OpenSettingsFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenSettingsFolderToolStripMenuItem.Click
        Call cFile.RunFile(DATAPATH)
    End Sub

    Private Sub txtSceneTitle_LostFocus(sender As Object, e As EventArgs) Handles txtSceneTitle.LostFocus
        If DisplayedSceneID() > 0 Then
            Dim SelectedSceneID As Integer = DisplayedSceneID()
            Dim cScene As yW5Lib.clsScene = cProject.SceneByID(SelectedSceneID)
            ' Tag comparison, as in the goal box. After the write, the scene list row keyed by the
            ' scene's ID string is refreshed so it shows the new title.
            If Not CStr(txtSceneTitle.Tag) = Me.txtSceneTitle.Text Then
                cScene.Title = txtSceneTitle.Text
                txtSceneTitle.Tag = txtSceneTitle.Text
                Call UpdateListItemFromScene(ListScenes.Items.Item(CStr(SelectedSceneID)), SelectedSceneID)
            End If
        End If
    End Sub

    Private Sub SetReportWidthToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetReportWidthToolStripMenuItem.Click
        Dim CurrentWidth As Integer = CInt(cSettings.sGet("ReportWidth", 790)) 'Default of 790 seems to work well
        Dim NewWidth As Integer = 0
        Try
            ' Cancelling the box or typing text that is not a number makes CInt throw. NewWidth
            ' then stays 0, falls outside the range check and nothing is saved.
            NewWidth = CInt(InputBox("Enter the new report width in pixels. Min 600, Max 1800, Default 790.", ProgName, CStr(CurrentWidth)))
        Catch
        End Try
        ' Both bounds are inclusive: 600 and 1800 are stored, while 2000 or 599 is ignored without
        ' a message.
        If 600 <= NewWidth And NewWidth <= 1800 Then
            cSettings.sSet("ReportWidth", NewWidth)
        End If
    End Sub

    Private Sub DisposeOfStoryBoard()
        Try
            ' Errors from Dispose are ignored, and the reference is cleared either way, so a later
            ' check sees no storyboard.
            If Storyboard IsNot Nothing Then Storyboard.Dispose()
        Catch
        End Try
        Storyboard = Nothing
    End Sub

    Private Sub CloseExternalWindows()
        'Here we close any windows we may have opened on the scenes (eg storyboard radform)
        DisposeOfStoryBoard()
        'here we close the scene list - the ID will not be valid for this project
        CloseSceneListIfOpen()
    End Sub

    ''' <summary>
    ''' Returns False unless the project may close. The update timer is stopped first, and it is not
    ''' restarted here, whatever the result.
    ''' </summary>
    Private Function SaveAndContinue(WarningMessage As String) As Boolean
        ' Returns true if we can close the project, else false
        SaveAndContinue = False
        TimerUpdate.Stop()

        If EditorWindowsOpenWarning() Then Exit Function

        ' A blank project closes without a prompt. For any other project, Cancel or a failed save
        ' returns False, and the external windows are closed only after a successful save.
        If cProject.NotBlank Then
            If cLang.TransMsgBox(WarningMessage, MsgBoxStyle.OkCancel) <> MsgBoxResult.Cancel Then
                If SaveProject(False) Then
                    CloseExternalWindows()
                    Return True
                End If
            End If
        Else
            ' Provided we can cancel out of a save, we are displaying current project
            Return True
        End If
    End Function

    Private Sub AutomaticallyAddItemsToScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutomaticallyAddItemsToScenesToolStripMenuItem.Click
        ' Any answer other than No runs the scan over the whole project.
        If cLang.TransMsgBox("This will scan every scene in the project and automatically attach items to the scenes where they're mentioned. Proceed?", MsgBoxStyle.YesNo) <> MsgBoxResult.No Then
            Call cProject.AutoAttachItems()
        End If
    End Sub

    Private Sub AutomaticallyAddLocationsToScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutomaticallyAddLocationsToScenesToolStripMenuItem.Click
        If cLang.TransMsgBox("This will scan every scene in the project and automatically attach locations to the scenes where they're mentioned. Proceed?", MsgBoxStyle.YesNo) <> MsgBoxResult.No Then
            Call cProject.AutoAttachLocations()
        End If
    End Sub

    Private Sub txtSceneTitle_TextChanged(sender As Object, e As EventArgs) Handles txtSceneTitle.TextChanged

    End Sub

    Private Sub AutomaticallyAddCharactersToScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutomaticallyAddCharactersToScenesToolStripMenuItem.Click
        If cLang.TransMsgBox("This will scan every scene in the project and automatically attach characters to the scenes where they're mentioned. Proceed?", MsgBoxStyle.YesNo) <> MsgBoxResult.No Then
            Call cProject.AutoAttachCharacters()
        End If
    End Sub

    Private Sub ToYWriter5FormatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToYWriter5FormatToolStripMenuItem.Click
        ExportYW5Chapters(True)
    End Sub

    ''' <summary>
    ''' Prefix, a random number 0 to 99 in three digits and ".ywc5" in Folder, the number raised
    ''' past any name already there.
    ''' </summary>
    Private Function UnusedExportName(ByVal Folder As String, ByVal Prefix As String) As String
        Dim nIdx As Integer = Int(Rnd() * 100)
        Dim nFile As String = IO.Path.Combine(Folder, Prefix & Format(nIdx, "000") & ".ywc5")
        ' The loop has no upper bound. Past 999 the number is still formatted with "000" and
        ' simply gets four digits.
        Do While IO.File.Exists(nFile)
            nIdx = nIdx + 1
            nFile = IO.Path.Combine(Folder, Prefix & Format(nIdx, "000") & ".ywc5")
        Loop
        Return nFile
    End Function

    Private Sub ExportYW5Chapters(ToFile As Boolean)
        Dim ExportPath As String
        Dim NewFile As String
        Dim WorkingProject As yW5Lib.clsProject
        Dim SceneID As Integer
        Dim SceneChapterID As Integer
        Dim MyScn As yW5Lib.clsScene
        Dim myItem As ListViewItem

        ' The export reloads the project from its file, so the current project is saved first to
        ' bring the file up to date with unsaved edits.
        If EditorWindowsOpenWarning() Then Exit Sub

        SaveProject(False)

        ExportPath = cProject.ExportFolder
        cFile.MkMissingDir(ExportPath)
        WorkingProject = New yW5Lib.clsProject  ' Load without events
        Dim myRandomID As Date = Now
        ' Seeds Rnd with the current time so the random number used in UnusedExportName varies
        ' between runs.
        Randomize(myRandomID.ToOADate)
        ' Int(Rnd() * 100) gives 0 to 99, padded to three digits. For example, 42 becomes
        ' "ExportedChapters_042.ywc5"; the number is raised past any name already in the folder.
        NewFile = UnusedExportName(ExportPath, "ExportedChapters_")
        ' These collections are used as sets, keyed by the ID string, so each Contains test is a
        ' key lookup and each ID is added only once.
        Dim ChapterIDs As New Collection
        Dim SceneIDs As New Collection
        Dim LocationIDs As New Collection
        Dim ChItemIDs As New Collection
        Dim CharacterIDs As New Collection
        Dim InstanceID As String = ""
        For Each myItem In Me.ListChapters.SelectedItems
            ChapterIDs.Add(myItem.Tag, CStr(myItem.Tag))
        Next

        ' If the copy fails to load, nothing is exported and no message is shown.
        If WorkingProject.Load(cProject.FileWithPath, True) = True Then

            ' The file path is changed before the first save, so both saves below write to the new
            ' export file and never to the open project's file.
            WorkingProject.FileWithPath = NewFile
            WorkingProject.QuickSaveYWCompacted5()

            ' Loop through all scenes, and add if they are attached to chapters we want
            For i As Integer = 1 To WorkingProject.SceneCount
                SceneID = WorkingProject.Scenes.SceneByIndex(i).ID
                SceneChapterID = WorkingProject.SceneByID(SceneID).BelongsToChID
                If ChapterIDs.Contains(CStr(SceneChapterID)) Then
                    SceneIDs.Add(SceneID, CStr(SceneID))
                End If
            Next

            ' Now loop through all scenes, and delete all Out-of-Library scenes
            For i As Integer = WorkingProject.SceneCount To 1 Step -1
                SceneID = WorkingProject.Scenes.SceneByIndex(i).ID
                If Not SceneIDs.Contains(CStr(SceneID)) Then
                    WorkingProject.RemoveSceneByID(SceneID)
                End If
            Next

            ' Now we have only the scenes we want, loop through them and get load all of the character and location links
            For Each MyScn In WorkingProject.Scenes
                Dim CharMax As Integer = MyScn.CharCount
                For i As Integer = 1 To CharMax
                    InstanceID = CStr(MyScn.CharIDByIndex(i))
                    If Not CharacterIDs.Contains(InstanceID) Then
                        CharacterIDs.Add(InstanceID, InstanceID)
                    End If
                Next
                Dim LocationMax As Integer = MyScn.LocationCount
                For i As Integer = 1 To LocationMax
                    InstanceID = CStr(MyScn.LocationIDByIndex(i))
                    If Not LocationIDs.Contains(InstanceID) Then
                        LocationIDs.Add(InstanceID, InstanceID)
                    End If
                Next
                Dim ItemMax As Integer = MyScn.ItemCount
                For i As Integer = 1 To ItemMax
                    InstanceID = CStr(MyScn.ItemIDByIndex(i))
                    If Not ChItemIDs.Contains(InstanceID) Then
                        ChItemIDs.Add(InstanceID, InstanceID)
                    End If
                Next
            Next

            ' Now we can remove stuff we don't need
            For i As Integer = WorkingProject.CharCount To 1 Step -1
                ' SceneID is reused here to hold character, location and item IDs.
                SceneID = WorkingProject.Chars.CharByIndex(i).ID
                If Not CharacterIDs.Contains(CStr(SceneID)) Then
                    WorkingProject.RemoveCharByID(SceneID)
                End If
            Next
            For i As Integer = WorkingProject.LocationCount To 1 Step -1
                SceneID = WorkingProject.Locations.LocationByIndex(i).ID
                If Not LocationIDs.Contains(CStr(SceneID)) Then
                    WorkingProject.RemoveLocationByID(SceneID)
                End If
            Next
            For i As Integer = WorkingProject.ItemCount To 1 Step -1
                SceneID = WorkingProject.Items.ItemByIndex(i).ID
                If Not ChItemIDs.Contains(CStr(SceneID)) Then
                    WorkingProject.RemoveItemByID(SceneID)
                End If
            Next

            ' Leftovers
            For i As Integer = WorkingProject.ChapterCount To 1 Step -1
                SceneChapterID = WorkingProject.Chapters.ChapterByIndex(i).ID
                If Not ChapterIDs.Contains(CStr(SceneChapterID)) Then
                    WorkingProject.RemoveChapterOnlyByID(SceneChapterID)
                End If
            Next

            WorkingProject.ClearWordLogs()
            WorkingProject.QuickSaveYWCompacted5()

            WorkingProject = Nothing
            ' Both settings are set to the open project's path, not to the export file.
            cSettings.sSet("LastProjectFile", cProject.FileWithPath)
            cSettings.sSet("LastProjectLoaded", cProject.FileWithPath)

            ' When ToFile is False, the saved export is read back and put on the clipboard. Text
            ' is used when the system's default encoding is single-byte, and UnicodeText
            ' otherwise.
            If ToFile Then
                cLang.TransMsgBox("Your exported chapters are contained in this file: @1@You can now import this file into another project.", MsgBoxStyle.OkOnly, "", NewFile & vbNewLine)
            Else
                Dim ExportText As String = ""
                cFile.ReadTextAuto(NewFile, ExportText, True)
                Dim TextFormat As TextDataFormat = If(System.Text.Encoding.Default.IsSingleByte, TextDataFormat.Text, TextDataFormat.UnicodeText)
                Clipboard.SetText(ExportText, TextFormat)
            End If
        End If
    End Sub

#Region "Controls"

#End Region

#Region "Properties"

#End Region

End Class
