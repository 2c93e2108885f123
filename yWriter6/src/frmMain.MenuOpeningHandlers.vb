' Drives the main form's menus: each DropDownOpening handler works out which items are enabled or
' visible from the loaded project (cProject), the current chapter and scene selection, and the
' list views, while the click handlers carry out the actions. Each opening handler first calls
' cMenuSubs.DisableDropdownItems on its own menu and only then sets items to enabled, so menu
' state is worked out fresh on every opening instead of being carried over. mvarSelectedSceneID
' and SelectedChapterID() are the shared selection state, where a value above zero means something
' is selected. Print actions wrap a report object with the form's PrintProgress handler, and the
' scene export builds a reduced copy of the project in the export folder.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SJVars.clsShared
Imports yW5Lib

Partial Friend Class frmMain
    Inherits Form

    ''' <summary>
    ''' Brings a scene back under the program's control after it was edited outside. The steps run
    ''' only when a scene is selected and its file is reported closed.
    ''' </summary>
    Private Sub FinishedWithExternalEditorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FinishedWithExternalEditorToolStripMenuItem.Click
        Try
            ' Scene IDs start above zero, so zero or less means no scene is selected and the
            ' handler does nothing.
            Dim pos As Integer = mvarSelectedSceneID
            If pos > 0 Then
                Dim Scene As clsScene = cProject.SceneByID(pos)
                If Scene.FileIsClosed() = True Then
                    ' The order matters. The external-edit flag is cleared first. The RTF text is
                    ' then reloaded from the project folder. The word count is recomputed from the
                    ' reloaded text, and only then is the save event raised, so whatever is saved
                    ' holds the externally edited content and its new count.
                    Scene.MarkNotExternalEditing()
                    Scene.LoadRTFV5(cProject.ProjectPath())
                    Scene.ForceWordcount()
                    Scene.TriggerSaveEvent()
                Else
                    ' Nothing is marked or reloaded here, so the scene stays in external-edit mode
                    ' until the user closes the file and picks the item again.
                    MsgBox("The scene file is still open. Please ensure you close the file in your external editor before you try again.")
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
    Private Sub mnuScene_DropDownOpening(sender As Object, e As EventArgs) Handles mnuScene.DropDownOpening
        ' The reset call comes first so that the Enabled = True lines below take effect. An item
        ' whose condition fails is never switched on in this handler.
        cMenuSubs.DisableDropdownItems(mnuScene)
        Try
            'Scene menu'
            If SelectedChapterID() > 0 Then
                mnuAddScene.Enabled = True
                mnuAddMultiScenes.Enabled = True
            End If
            If cProject.SceneCount > 0 Then
                CopyFirstLineToSceneTitleSelectedScenesToolStripMenuItem.Enabled = True
                tsmSceneReportsToolStripMenuItem.Enabled = True
                mnuPrintScene.Enabled = True
                mnuPrintSceneCards.Enabled = True
                ' The orphan-scene cleanup is hidden outright for V6 projects rather than
                ' disabled. For any other project it is shown and enabled whenever the project has
                ' at least one scene.
                If cProject.V6File = True Then
                    DeleteOrphanScenesToolStripMenuItem.Visible = False
                Else
                    DeleteOrphanScenesToolStripMenuItem.Visible = True
                    DeleteOrphanScenesToolStripMenuItem.Enabled = True
                End If
                PrintsScenesPerTagToolStripMenuItem.Enabled = True
                mnuPrintSceneNotes.Enabled = True
                RemoveFormattingFromAllScenesToolStripMenuItem.Enabled = True
                PrintSceneListToolStripMenuItem.Enabled = True
            End If
            ' This test uses the scene list view's own item count rather than cProject.SceneCount,
            ' so it follows what the list currently shows.
            If ListScenes.Items.Count > 0 Then
                RenumberScenesToolStripMenuItem.Enabled = True
            End If
            Dim pos = mvarSelectedSceneID
            If pos > 0 Then
                ' Editing items need the selected scene to be unlocked and not checked out to an
                ' external editor. Either condition alone keeps them disabled.
                If Locked(pos) = False And cProject.SceneByID(pos).EditingExternal = False Then
                    mnuRemoveScene.Enabled = True
                    mnuEditScene.Enabled = True
                    mnuSetAllSceneFont.Enabled = True
                    mnuSetStatus.Enabled = True
                    mnuUsedUnused.Enabled = True
                    DeleteDuplicateScenesToolStripMenuItem.Enabled = True
                    ' Combining needs at least two selected rows, on top of the unlocked and not
                    ' externally edited test for the focused scene.
                    If ListScenes.SelectedItems.Count > 1 Then
                        CombineSelectedScenesToolStripMenuItem.Enabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Private Sub mnuPrint_DropDownOpening(sender As Object, e As EventArgs) Handles mnuPrint.DropDownOpening
        ' The one-day worksheet is enabled before the project check because PrintOneDayWorksheet
        ' is called without a project, so it stays usable with nothing loaded.
        cMenuSubs.DisableDropdownItems(mnuPrint)
        OneDayWritingWorksheetToolStripMenuItem.Enabled = True
        If cProject IsNot Nothing Then
            Try
                ' The daily target report needs a word target above zero and both target dates to
                ' pass their Day test. The tooltip hint is set only in the branch where the end
                ' date passes but the start date does not.
                If cProject.WordTarget > 0 Then
                    If cProject.WordTargetEndDate.Day > 0 Then
                        If cProject.WordTargetStartDate.Day > 0 Then
                            mnuDailyWritingTargetToolStripMenuItem.Enabled = True
                            mnuDailyWritingTargetToolStripMenuItem.ToolTipText = ""
                        Else
                            mnuDailyWritingTargetToolStripMenuItem.ToolTipText = "Please click Tools - Daily Word Target to set up this item."
                        End If
                    End If
                End If
                ' The work schedule sits inside the chapter test, so it needs both a chapter and a
                ' scene. Synopsis and report width need only a chapter.
                If cProject.ChapterCount > 0 Then
                    SynopsisToolStripMenuItem.Enabled = True
                    SetReportWidthToolStripMenuItem.Enabled = True
                    If cProject.SceneCount > 0 Then
                        mnuPrintWorkSched.Enabled = True
                    End If
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub
    Private Sub LoadPreviousProjectOnStartupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadPreviousProjectOnStartupToolStripMenuItem.Click
        ' Flips the check mark by hand and stores the new state, so the saved setting always
        ' matches the mark after a click.
        If LoadPreviousProjectOnStartupToolStripMenuItem.Checked Then
            LoadPreviousProjectOnStartupToolStripMenuItem.Checked = False
        Else
            LoadPreviousProjectOnStartupToolStripMenuItem.Checked = True
        End If
        cSettings.sSet("LoadPreviousProjectOnStartup", LoadPreviousProjectOnStartupToolStripMenuItem.Checked)
    End Sub
    ''' <summary>
    ''' The same toggle-and-store pattern as above, but the state is saved under the key
    ''' "AlwaysFullBackup".
    ''' </summary>
    Private Sub DailyBackupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DailyBackupToolStripMenuItem.Click
        If DailyBackupToolStripMenuItem.Checked Then
            DailyBackupToolStripMenuItem.Checked = False
        Else
            DailyBackupToolStripMenuItem.Checked = True
        End If
        cSettings.sSet("AlwaysFullBackup", DailyBackupToolStripMenuItem.Checked)
    End Sub
    Private Sub CloseSceneListIfOpen()
        ' Hides the detached scene list and drops the form's reference to it. A later open
        ' therefore has to create a new window rather than show the old one.
        If ExternalSceneList IsNot Nothing Then
            ExternalSceneList.Hide()
            ExternalSceneList = Nothing
        End If
    End Sub
    Private Sub ExportSelectedChaptersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuExportSelectedChapters.Click
    End Sub
    Private Sub mnuChapters_DropDownOpening(sender As Object, e As EventArgs) Handles mnuChapters.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuChapters)
        ' This item is hidden on every opening. The Enabled assignment further down therefore
        ' changes only its enabled state and not whether it shows.
        SetupBooksAndPartsToolStripMenuItem.Visible = False
        ' Every chapter-specific action depends on SelectedChapterID() being above zero. With no
        ' chapter selected, only the list-wide and project-wide items below can be enabled.
        If SelectedChapterID() > 0 Then
            tsmExportSingleChapter.Enabled = True
            ExportChapterToolStripMenuItem.Enabled = True
            ImportChapterToolStripMenuItem.Enabled = True
            mnuEditChapter.Enabled = True
            ToggleChapterOtherToolStripMenuItem.Enabled = True
            mnuMarkChaptersUnused.Enabled = True
            mnuMarkEndBeginning.Enabled = True
            mnuMarkEndMiddle.Enabled = True
            mnuRemoveChapter.Enabled = True
            mnuPrintChapterNotes.Enabled = True
            mnuPrintSelectedChapters.Enabled = True
        End If
        ' Combining is gated only on two or more selected rows, independent of the single-chapter
        ' test above.
        If ListChapters.SelectedItems.Count > 1 Then
            CombineSelectedChaptersToolStripMenuItem.Enabled = True
        End If
        If ListChapters.Items.Count > 0 Then
            tsmChapterReportsToolStripMenuItem.Enabled = True
            mnuRenumber.Enabled = True
        End If
        ' Creating chapters needs a loaded, non-empty project but no selection.
        If cProject.IsEmpty = False Then
            mnuChapterNew.Enabled = True
            mnuChapterMultiNew.Enabled = True
            SetupBooksAndPartsToolStripMenuItem.Enabled = True
        End If
    End Sub
    Private Sub mnuScene_Click(sender As Object, e As EventArgs) Handles mnuScene.Click
        'Scene menu'
    End Sub
    Private Sub mnuSearch_DropDownOpened(sender As Object, e As EventArgs) Handles mnuSearch.DropDownOpened
        ' Uses DropDownOpened, so the whole Search menu is switched at once after it appears. An
        ' empty chapter list disables every entry, and any chapter enables every entry.
        If ListChapters.Items.Count = 0 Then
            cMenuSubs.DisableDropdownItems(mnuSearch)
        Else
            cMenuSubs.EnableDropdownItems(mnuSearch)
        End If
    End Sub
    Private Sub mnuChapters_Click(sender As Object, e As EventArgs) Handles mnuChapters.Click

    End Sub
    Private Sub mnuChar_Click(sender As Object, e As EventArgs) Handles mnuChar.Click
        'Char menu'
    End Sub
    Private Sub mnuChar_DropDownOpening(sender As Object, e As EventArgs) Handles mnuChar.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuChar)
        ' With an empty project every Characters item stays disabled. Past that test, the edit and
        ' add items need nothing further.
        If cProject.IsEmpty = False Then
            mnuEditChar.Enabled = True
            AddNewCharToolStripMenuItem.Enabled = True
            If cProject.SceneCount > 0 Then
                mnuWordsPerCharacter.Enabled = True
                mnuScenesPerCharacter.Enabled = True
                PrintScenesPerCharacterToolStripMenuItem.Enabled = True
            End If
            If cProject.ChapterCount > 0 Then
                ' Chapter notes printing is also offered from this menu, so it is enabled here
                ' whenever the project has a chapter.
                mnuPrintChapterNotes.Enabled = True
            End If
            If cProject.CharCount > 0 Then
                tsmCharReportsToolStripMenuItem.Enabled = True
                mnuPrintChar.Enabled = True
                AutomaticallyAddCharactersToScenesToolStripMenuItem.Enabled = True
                PrintCharactersPerTagToolStripMenuItem.Enabled = True
            End If
            ' Adding a character to a scene needs a scene to be selected, tracked by
            ' mvarSelectedSceneID.
            If mvarSelectedSceneID > 0 Then
                mnuAddCharToScene.Enabled = True
            End If
        End If
    End Sub
    Private Sub mnuLocations_Click(sender As Object, e As EventArgs) Handles mnuLocations.Click
        'Locations menu'
    End Sub
    Private Sub mnuLocations_DropDownOpening(sender As Object, e As EventArgs) Handles mnuLocations.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuLocations)
        ' Location items follow the same layering as the character menu: the project must be
        ' non-empty, report and auto-add items need at least one location, and adding to the
        ' current scene needs a selected scene.
        If cProject.IsEmpty = False Then
            AddNewLocToolStripMenuItem.Enabled = True
            mnuAddLocation.Enabled = True
            If cProject.LocationCount > 0 Then
                tsmLocReportsToolStripMenuItem.Enabled = True
                mnuPrintLocationList.Enabled = True
                PrintScenesPerLocationToolStripMenuItem.Enabled = True
                AutomaticallyAddLocationsToScenesToolStripMenuItem.Enabled = True
                PrintLocationsPerTagToolStripMenuItem.Enabled = True
            End If
            If mvarSelectedSceneID > 0 Then
                mnuAddLocToCurrentScene.Enabled = True
            End If
        End If
    End Sub
    Private Sub mnuItems_Click(sender As Object, e As EventArgs) Handles mnuItems.Click
        'Items menu'
    End Sub
    Private Sub mnuItems_DropDownOpening(sender As Object, e As EventArgs) Handles mnuItems.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuItems)
        ' Item entries use the same three-level test: a non-empty project, then ItemCount above
        ' zero for reports, then a selected scene for the add-to-scene entry.
        If cProject.IsEmpty = False Then
            mnuAddItem.Enabled = True
            AddNewItemToolStripMenuItem.Enabled = True
            If cProject.ItemCount > 0 Then
                tsmItemReportsToolStripMenuItem.Enabled = True
                mnuPrintItemList.Enabled = True
                PrintScenesPerItemToolStripMenuItem.Enabled = True
                AutomaticallyAddItemsToScenesToolStripMenuItem.Enabled = True
                PrintItemsPerTagToolStripMenuItem.Enabled = True
            End If
            If mvarSelectedSceneID > 0 Then
                mnuAddItemToCurrentScene.Enabled = True
            End If
        End If
    End Sub
    Private Sub mnuProject_Click(sender As Object, e As EventArgs) Handles mnuProject.Click
        'Project menu'
    End Sub
    Private Sub mnuProject_DropDownOpening(sender As Object, e As EventArgs) Handles mnuProject.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuProject)
        ' While the project is saving or loading the handler leaves right after the reset, so no
        ' Project menu item is enabled during either operation.
        If cProject.Saving = True Then Exit Sub
        If cProject.Loading = True Then Exit Sub
        ' These entries need only an idle project object, so they are available even when nothing
        ' is loaded.
        mnuNewProj.Enabled = True
        mnuProjectGen.Enabled = True
        mnuLoadProj.Enabled = True
        mnuOpenRecent.Enabled = True
        mnuConfirmExit.Enabled = True
        LoadPreviousProjectOnStartupToolStripMenuItem.Enabled = True
        ImportFileToolStripMenuItem.Enabled = True
        Version6FilesToolStripMenuItem.Enabled = True
        CreateEmptyV6.Enabled = True
        ImportWIPToV6.Enabled = True
        If cProject.IsEmpty = False Then
            ' Saving as a yw6 project is offered only when the current project is not already a V6
            ' file.
            If cProject.V6File = False Then
                SaveAsYw6ProjectToolStripMenuItem.Enabled = True
            End If
            ToEbookToolStripMenuItem.Enabled = True
            OpenProjectFolderToolStripMenuItem.Enabled = True
            ImportDataToolStripMenuItem.Enabled = True
            mnuSaveAs.Enabled = True
            mnuExportProj.Enabled = True
            mnuSaveProj.Enabled = True
            mnuCloseProject.Enabled = True
            tsbExportToLaTeX.Enabled = True
            mnuSettings.Enabled = True
            mnuExportData.Enabled = True
            mnuPrintProject.Enabled = True
            ApplyOutlineToolStripMenuItem.Enabled = True
            ' The export-selection items are enabled only when rows are selected in the matching
            ' list view, because the exports act on those rows.
            If ListChapters.SelectedItems.Count > 0 Then
                mnuExportSelectedChapters.Enabled = True
            End If
            If ListScenes.SelectedItems.Count > 0 Then
                ExportSelectedScenesToolStripMenuItem.Enabled = True
            End If
        End If
    End Sub
    Private Sub mnuTools_Click(sender As Object, e As EventArgs) Handles mnuTools.Click
        'Tools menu'
    End Sub
    Private Sub mnuTools_DropDownOpening(sender As Object, e As EventArgs) Handles mnuTools.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuTools)
        ' The scene grid entry is visible only when cSubs.InIDE is True. It is hidden on every
        ' other opening.
        mnuSceneGrid.Visible = False
        If cSubs.InIDE = True Then
            mnuSceneGrid.Visible = True
        End If
        mnuDebugMenu.Enabled = True
        mnuUIFont.Enabled = True
        mnuUIFontSize.Enabled = True
        mnuCheckVersion.Enabled = True
        CheckForBETAVersionToolStripMenuItem.Enabled = True
        GlobalVariablesToolStripMenuItem.Enabled = True
        ' The default tooltip explains why the storyboard may be disabled. It is cleared only when
        ' both a scene and a character exist and the item is enabled.
        mnuStoryboard.ToolTipText = "Your project must contain at least one scene and one character"
        ' For an empty project only the general items above stay enabled, and the handler returns
        ' before any project-dependent entry.
        If cProject.IsEmpty = True Then
            mnuCreateDebug.Enabled = False
            Exit Sub
        Else
            tsmDailyLog.Enabled = True
            mnuBackupMenu.Enabled = True
            mnuCreateDebug.Enabled = True
            ' With EnableCollab False the collaboration item and its separator are hidden
            ' together. Otherwise the item is shown but enabled only for a project whose Collab
            ' flag is set.
            If EnableCollab = False Then
                CollaborationToolStripMenuItem.Visible = False
                sepCollab.Visible = False
            Else
                If cProject.Collab = True Then
                    CollaborationToolStripMenuItem.Enabled = True
                End If
            End If
            ProjectVariablesToolStripMenuItem.Enabled = True
            If cProject.SceneCount > 0 Then
                ForceWordcountToolStripMenuItem.Enabled = True
                mnuChart.Enabled = True
                mnuSceneList.Enabled = True
                mnuSceneGrid.Enabled = True
                mnuWordUsageCount.Enabled = True
                If cProject.CharCount > 0 Then
                    mnuStoryboard.Enabled = True
                    mnuStoryboard.ToolTipText = ""
                End If
            End If
            If cProject.ChapterCount > 0 Then
                mnuWordTarget.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refills the three "all" lists (characters, items, locations) from cProject. An exception in
    ''' any fill is logged, and the fills after it are skipped.
    ''' </summary>
    Private Sub FillCharItemLocLists()
        Try
            cFill.FillAllCharList(cProject, ListCharAll, False)
            cFill.FillAllItems(cProject, ListItemsAll)
            cFill.FillAllLocations(cProject, ListLocAll)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Private Sub MainMenu1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MainMenu1.ItemClicked
    End Sub
    Private Sub mnuPrintChapterNotes_Click(sender As Object, e As EventArgs) Handles mnuPrintChapterNotes.Click
        Try
            'Print Chapter Notes
            Dim PrintChapNotes As New clsPrintChapterNotes
            ' PrintProgress is attached only around the print call, so progress from this report
            ' reaches the form while it prints. Removing it afterwards leaves no subscription on
            ' the report object.
            AddHandler PrintChapNotes.PrintProgress, AddressOf PrintProgress
            PrintChapNotes.PrintChapterNotes(cProject)
            RemoveHandler PrintChapNotes.PrintProgress, AddressOf PrintProgress

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Private Sub ListCharUsed_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListCharUsed.SelectedIndexChanged

    End Sub
    Private Sub TabControlScene_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControlScene.SelectedIndexChanged
    End Sub
    Private Sub DailyWritingTargetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuDailyWritingTargetToolStripMenuItem.Click
        Try
            'Print Daily Writing Tracker
            Dim PrintReport As New clsPrintDailyWritingTarget
            AddHandler PrintReport.PrintProgress, AddressOf PrintProgress
            PrintReport.PrintDailyWritingTarget(cProject)
            RemoveHandler PrintReport.PrintProgress, AddressOf PrintProgress

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Private Sub OneDayWritingWorksheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OneDayWritingWorksheetToolStripMenuItem.Click
        Try
            'Print one day writing worksheet
            Dim PrintReport As New clsPrintOneDayWorksheet
            AddHandler PrintReport.PrintProgress, AddressOf PrintProgress
            PrintReport.PrintOneDayWorksheet()
            RemoveHandler PrintReport.PrintProgress, AddressOf PrintProgress

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
    ''' <summary>
    ''' Writes the template and then opens the languages folder with cFile.RunFile so the user can
    ''' see the result.
    ''' </summary>
    Private Sub CreateTemplatetxtFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateTemplatetxtFileToolStripMenuItem.Click
        CreateLanguageTemplateFile()
        cFile.RunFile(cLang.LanguagesFolder)
    End Sub
    Private Sub RewriteAllLanguageFilesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RewriteAllLanguageFilesToolStripMenuItem.Click
        ' Writes a new template first, then calls cLang.ForceConformLanguageFiles, so that call
        ' runs after Template.txt has been rewritten.
        CreateLanguageTemplateFile()
        cLang.ForceConformLanguageFiles()
        cFile.RunFile(cLang.LanguagesFolder)
    End Sub
    Private Sub CreateLanguageTemplateFile()
        Try
            ' The Languages folder beside the executable is created when missing, so the template
            ' path built next can be written.
            cFile.MkMissingDir(IO.Path.Combine(My.Application.Info.DirectoryPath, "Languages"))
            Dim tFile As String = IO.Path.Combine(IO.Path.Combine(My.Application.Info.DirectoryPath, "Languages"), "Template.txt")

            Dim MainForm As Form = Me
            ' The main form is passed True, and every later form is passed False. Keep the main
            ' form as the first call so the only call with True stays first.
            cLang.FormToTemplateFile(MainForm, tFile, True)
            ' Each dialog is constructed only so its controls can be read into the template.
            ' Placeholder arguments such as "1", 0 and empty strings just satisfy the
            ' constructors.
            cLang.FormToTemplateFile(New frmBackupViewer(cProject), tFile, False)
            cLang.FormToTemplateFile(New frmChart(cProject), tFile, False)
            cLang.FormToTemplateFile(New frmEditChapter(cProject, "1"), tFile, False)
            cLang.FormToTemplateFile(New frmEditCharacter, tFile, False)
            cLang.FormToTemplateFile(New frmEditItem, tFile, False)
            cLang.FormToTemplateFile(New frmEditLocation, tFile, False)

            cLang.FormToTemplateFile(New frmEditor(cProject, 0), tFile, False)

            cLang.FormToTemplateFile(New frmEditorSettings, tFile, False)
            cLang.FormToTemplateFile(New frmFillList, tFile, False)
            cLang.FormToTemplateFile(New frmGlobalReplace(cProject), tFile, False)

            cLang.FormToTemplateFile(New frmHighlightColours, tFile, False)

            cLang.FormToTemplateFile(New frmImportWIP, tFile, False)
            cLang.FormToTemplateFile(New frmList(cProject, eRecord.eCharacter), tFile, False)
            cLang.FormToTemplateFile(New frmStoryBoard(cProject), tFile, False)
            cLang.FormToTemplateFile(New frmPickChapters(cProject), tFile, False)
            cLang.FormToTemplateFile(New frmPickFont("", ""), tFile, False)
            cLang.FormToTemplateFile(New frmProblemWords, tFile, False)
            cLang.FormToTemplateFile(New frmProjectWizard, tFile, False)
            cLang.FormToTemplateFile(New frmProjectSettings(cProject), tFile, False)
            cLang.FormToTemplateFile(New frmSceneList(cProject), tFile, False)
            cLang.FormToTemplateFile(New frmWordCount, tFile, False)
            cLang.FormToTemplateFile(New frmWordTarget(cProject), tFile, False)
            ' Forms from the shared Spacejock library are added last through their own routine,
            ' which receives the settings, log and date helpers.
            cLang.SpacejockFormsToTemplate(cSettings, cLog, cDateSubs, tFile)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
    Private Sub ExportSelectedScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportSelectedScenesToolStripMenuItem.Click
        ' The export is abandoned when EditorWindowsOpenWarning returns True.
        If EditorWindowsOpenWarning() = True Then Exit Sub
        'Export highlighte scene(s) as a project'
        SaveProject(False)
        Dim TmpProj As New clsProject
        Dim sFolder = cProject.ExportFolder()
        cFile.MkMissingDir(sFolder)
        Dim nDate As Date = Now
        Randomize(nDate.ToOADate)
        ' Int(Rnd() * 100) is 0 to 99 and is padded to three digits, so 0.4237 gives
        ' "ExportedScenes_042.ywc5"; the number is raised past any name already in the folder.
        ' The generator is seeded from the current time on the line above.
        Dim nFile As String = UnusedExportName(sFolder, "ExportedScenes_")
        Dim SelectedSceneIDs As Collection
        Dim Locations As Collection
        Dim Items As Collection
        Dim Chars As Collection
        Dim oScene As clsScene
        Dim lvi As ListViewItem
        Dim pos As Integer
        Dim SceneID As Integer
        Dim ChapID As Integer
        Dim i As Integer
        Dim RecordID As Integer
        Dim s As String = ""
        SelectedSceneIDs = New Collection
        Locations = New Collection
        Items = New Collection
        Chars = New Collection
        For Each lvi In ListScenes.SelectedItems
            ' SelectedSceneIDs holds the Tag of each selected scene, keyed by that same
            ' Tag. Keys are compared as strings, so the integer SceneID checked below matches a
            ' Tag holding the same number.
            SelectedSceneIDs.Add(lvi.Tag, lvi.Tag)
        Next
        ' Loads a second project object from the saved file. If loading fails, nothing is exported
        ' and no message appears.
        If TmpProj.Load(cProject.FileWithPath, True) = True Then
            ' Pointing the copy at nFile makes every later save write the export file and leaves
            ' the original project file alone.
            TmpProj.FileWithPath = nFile

            'Remove unchecked scenes'
            TmpProj.QuickSaveYWCompacted5()
            ' Chapters are removed from the highest index down to 1, so each removal never shifts
            ' the positions still to be visited.
            pos = TmpProj.ChapterCount
            While pos >= 1
                ChapID = TmpProj.Chapters.ByIndex(pos).ID
                TmpProj.RemoveChapterOnlyByID(ChapID)
                pos = pos - 1
            End While
            pos = TmpProj.SceneCount
            ' Walks the scenes backwards for the same reason and removes every scene whose ID is
            ' not among the selected Tags.
            While pos >= 1
                SceneID = TmpProj.Scenes.SceneByIndex(pos).ID
                If SelectedSceneIDs.Contains(SceneID) = False Then
                    TmpProj.RemoveSceneByID(SceneID)
                End If
                pos = pos - 1
            End While

            'Remove unused elements'

            For Each oScene In TmpProj.Scenes
                For i = 1 To oScene.CharCount
                    s = oScene.CharIDByIndex(i)
                    If Chars.Contains(s) = False Then Chars.Add(s, s)
                Next
                For i = 1 To oScene.LocationCount
                    s = oScene.LocationIDByIndex(i)
                    If Locations.Contains(s) = False Then Locations.Add(s, s)
                Next
                For i = 1 To oScene.ItemCount
                    s = oScene.ItemIDByIndex(i)
                    If Items.Contains(s) = False Then Items.Add(s, s)
                Next
            Next
            ' Any character, location or item no surviving scene refers to is removed.
            pos = TmpProj.CharCount
            While pos >= 1
                RecordID = TmpProj.Chars.CharByIndex(pos).ID
                If Chars.Contains(RecordID) = False Then
                    TmpProj.RemoveCharByID(RecordID)
                End If
                pos = pos - 1
            End While
            pos = TmpProj.LocationCount
            While pos >= 1
                RecordID = TmpProj.Locations.LocationByIndex(pos).ID
                If Locations.Contains(RecordID) = False Then
                    TmpProj.RemoveLocationByID(RecordID)
                End If
                pos = pos - 1
            End While
            pos = TmpProj.ItemCount
            While pos >= 1
                RecordID = TmpProj.Items.ItemByIndex(pos).ID
                If Items.Contains(RecordID) = False Then
                    TmpProj.RemoveItemByID(RecordID)
                End If
                pos = pos - 1
            End While

            ' Word logs are cleared before the final save, so the exported file carries no writing
            ' history.
            TmpProj.ClearWordLogs()
            TmpProj.QuickSaveYWCompacted5()
            ' Both "last project" settings are set to the open project's path rather than nFile,
            ' so the exported file is not remembered as the working project.
            cSettings.sSet("LastProjectFile", cProject.FileWithPath)
            cSettings.sSet("LastProjectLoaded", cProject.FileWithPath)
            ' The @1@ marker in the translated message is filled with the export path followed by
            ' a line break.
            cLang.TransMsgBox("Your exported scenes are contained in this file: @1@You can now import this file into another project.", MsgBoxStyle.OkOnly, "", nFile & vbCrLf)
        End If
        TmpProj = Nothing
    End Sub
    ''' <summary>
    ''' Refreshes every row in the scene list from its scene. Each row's Tag holds the scene ID, and
    ''' Option Strict Off lets it convert to Integer implicitly.
    ''' </summary>
    Private Sub RefreshSceneList()
        Dim Recno As Integer
        Dim lvi As ListViewItem
        For Each lvi In ListScenes.Items
            Recno = lvi.Tag
            UpdateListItemFromScene(lvi, Recno)
        Next
    End Sub
End Class
