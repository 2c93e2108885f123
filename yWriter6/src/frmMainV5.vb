' Keeps the main window's lists in step with the open project and handles several menu and
' context-menu commands. AddProjectHandlers wires the project's add, remove and save events to
' handlers, and RemoveProjectHandlers unwires them. Each handler takes the changed object's ID and
' either rewrites the matching ListView rows or refills a whole list. Rows are looked up by the ID
' turned into a string, and most rows also hold the ID in Tag. Other handlers cover the interface
' font size, export and import of characters, locations and items, scene status and used flags,
' FTP upload of a full backup, and opening a scene's RTF file outside the program. Most handlers
' log errors through cLog and carry on.
#Region " Imports "

Imports SJVars
Imports Lorbeto.Windows.Forms
Imports System.IO
Imports System.Windows.Forms
Imports yW5Lib
Imports yW5Lib.clsProject
Imports yW5Lib.modSubs

#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Project events "

#Region " RemoveProjectEventHandlers "

    ''' <summary>
    ''' Must mirror AddProjectHandlers event for event and delegate for delegate; a RemoveHandler
    ''' that names a different method leaves the subscription in place. Because AddHandler adds the
    ''' delegate again each time it runs, calls to the two subs need to alternate, or each event
    ''' will run its handler more than once.
    ''' </summary>
    Private Sub RemoveProjectHandlers()

        ' With Resume Next in the handler below, a failure on one RemoveHandler is logged and the
        ' following lines still run, so the rest of the handlers are still detached.
        On Error GoTo ErrHandler
        ' Remove handlers because when the project is closing, and details are being nulled,
        ' these events fire all over the place bogging things down.

        RemoveHandler cProject.AddedNewScene, AddressOf cProject_AddedNewScene
        ' Adding and removing a character, item or location shares the Updated handler with a full
        ' refill, because a new or deleted entry changes the row set and not just one row's text.
        RemoveHandler cProject.AddedNewChar, AddressOf cProject_UpdatedChar
        RemoveHandler cProject.AddedNewItem, AddressOf cProject_UpdatedItem
        RemoveHandler cProject.AddedNewLocation, AddressOf cProject_UpdatedLocation
        RemoveHandler cProject.AddedNewChapter, AddressOf cProject_AddedNewChapter

        RemoveHandler cProject.RemovedChar, AddressOf cProject_UpdatedChar
        RemoveHandler cProject.RemovedItem, AddressOf cProject_UpdatedItem
        RemoveHandler cProject.RemovedLocation, AddressOf cProject_UpdatedLocation
        RemoveHandler cProject.RemovedScene, AddressOf cProject_RemovedScene
        RemoveHandler cProject.RemovedChapter, AddressOf cProject_RemovedChapter
        RemoveHandler cProject.SavedNote, AddressOf cProject_SavedNote

        RemoveHandler cProject.SavedScene, AddressOf cProject_SavedScene
        RemoveHandler cProject.SavedChar, AddressOf cProject_SavedChar
        RemoveHandler cProject.SavedItem, AddressOf cProject_SavedItem
        RemoveHandler cProject.SavedLocation, AddressOf cProject_SavedLocation
        RemoveHandler cProject.SavedChapter, AddressOf cProject_SavedChapter

        Exit Sub

ErrHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

#End Region

#Region " AddProjectEventHandlers "

    Private Sub AddProjectHandlers()

        ' Same Resume Next pattern as the removal sub: one failed AddHandler is logged and the
        ' remaining subscriptions are still made.
        On Error GoTo ErrHandler

        AddHandler cProject.AddedNewScene, AddressOf cProject_AddedNewScene
        AddHandler cProject.AddedNewChar, AddressOf cProject_UpdatedChar
        AddHandler cProject.AddedNewItem, AddressOf cProject_UpdatedItem
        AddHandler cProject.AddedNewLocation, AddressOf cProject_UpdatedLocation
        AddHandler cProject.AddedNewChapter, AddressOf cProject_AddedNewChapter

        AddHandler cProject.RemovedScene, AddressOf cProject_RemovedScene
        AddHandler cProject.RemovedChapter, AddressOf cProject_RemovedChapter
        AddHandler cProject.RemovedChar, AddressOf cProject_UpdatedChar
        AddHandler cProject.RemovedItem, AddressOf cProject_UpdatedItem
        AddHandler cProject.RemovedLocation, AddressOf cProject_UpdatedLocation
        AddHandler cProject.SavedNote, AddressOf cProject_SavedNote

        AddHandler cProject.SavedScene, AddressOf cProject_SavedScene
        AddHandler cProject.SavedChar, AddressOf cProject_SavedChar
        AddHandler cProject.SavedItem, AddressOf cProject_SavedItem
        AddHandler cProject.SavedLocation, AddressOf cProject_SavedLocation
        AddHandler cProject.SavedChapter, AddressOf cProject_SavedChapter

        Exit Sub

ErrHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

#End Region

    Private Sub cProject_NotesRearranged()

    End Sub

    ' No need to update other tabs
    Private Sub cProject_AddedNewChapter(ID As Integer)

        ' intIndex is treated as a 1-based position in the project's chapter order.
        Dim intIndex As Integer
        Dim lvi As ListViewItem

        Try


            ' This lookup has its own Try. If it fails, intIndex keeps its default of 0 and the
            ' insert below is still attempted inside the second Try.
            intIndex = cProject.Chapters.ChapterIndex(ID)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            ' An empty list can only be appended to. Otherwise the 1-based index becomes a 0-based
            ' insert position; for example, chapter index 3 inserts at position 2 and becomes the
            ' third row.
            If ListChapters.Items.Count = 0 Then
                lvi = ListChapters.Items.Add(CStr(ID), "", "")
            Else
                lvi = ListChapters.Items.Insert(intIndex - 1, CStr(ID), "", "")
            End If

            ' The row is created blank, keyed by the ID, and then filled from the chapter data.
            UpdateListItemFromChapter(lvi, ID)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        DisplayProgressive(True)

    End Sub

    ''' <summary>
    ''' Handles add, remove and update of characters. It rebuilds the full character list and
    ''' refreshes the scene list, since scene rows can show character names.
    ''' </summary>
    Private Sub cProject_UpdatedChar(ID As Integer)

        Try
            cFill.FillAllCharList(cProject, ListCharAll, False)


            RefreshSceneList()

            ' The project-character list is only reset through the timer while its tab is
            ' selected; otherwise that list is left for later.
            If TabControlMain.SelectedTab Is TabProjectChar Then StartResetCharListTimer()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing if the scene has no row, for example when it belongs to a chapter that is not
    ''' currently shown.
    ''' </summary>
    Private Sub cProject_RemovedScene(ID As Integer)

        Dim strID As String = CStr(ID)
        If ListScenes.Items.ContainsKey(strID) Then
            ListScenes.Items.RemoveByKey(CStr(ID))

            ' If the deleted scene was the selected or displayed one, selection moves to the first
            ' remaining row's ID from its Tag, or to -1 when the list is now empty, before the
            ' display is refreshed.
            If mvarSelectedSceneID = ID _
            Or mvarDisplayedSceneID = ID Then
                If ListScenes.Items.Count > 0 Then
                    mvarSelectedSceneID = ListScenes.Items(0).Tag
                Else
                    mvarSelectedSceneID = -1
                End If
            End If
            DisplaySelectedScene()
        End If

    End Sub

    ''' <summary>
    ''' After the chapter's row goes, the first remaining chapter's description is shown; with no
    ''' chapters left the description is left as it was.
    ''' </summary>
    Private Sub cProject_RemovedChapter(ID As Integer)

        Dim strID As String = CStr(ID)

        If ListChapters.Items.ContainsKey(strID) Then
            ListChapters.Items.RemoveByKey(CStr(ID))

            If ListChapters.Items.Count > 0 Then DisplayChapterDesc(ListChapters.Items(0).Tag)

            DisplayProgressive(True)
        End If

    End Sub

    ''' <summary>
    ''' A new scene gets a row only when its chapter is the one currently selected; scenes in other
    ''' chapters will appear when that chapter's scene list is filled.
    ''' </summary>
    Private Sub cProject_AddedNewScene(ID As Integer)

        ' When a new scene is added it instantly belongs to a chapter
        ' but isn't displayed until it's saved and has a description
        ' Alternatively, if it's unused, it's also unlikely to have a
        ' description and may be pushed down in the list quite a bit.
        ' In that event, another currently used scene may be updated instead.

        Dim objScene As clsScene
        Dim intSceneIndex As Integer
        Dim objChapter As clsChapter
        Dim lvi As ListViewItem

        On Error GoTo ErrHandler

        objScene = cProject.SceneByID(ID)

        If objScene.BelongsToChID = SelectedChapterID() Then
            objChapter = cProject.ChapterByID(objScene.BelongsToChID)

            intSceneIndex = objChapter.SceneIndex(ID)
            ' SceneIndex is treated as 1-based within the chapter, so a result of 4 inserts at row
            ' 3; a result of 0 or less adds no row.
            If intSceneIndex > 0 Then
                lvi = ListScenes.Items.Insert(intSceneIndex - 1, CStr(ID), "", "")
                UpdateListItemFromScene(lvi, ID)
            End If
            objChapter = Nothing

            DisplayProgressive(True)
        End If


        objScene = Nothing

        Exit Sub

ErrHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    ''' <summary>
    ''' Item changes trigger a full refill of the all-items list; the project item list is refilled
    ''' only while its tab is showing.
    ''' </summary>
    Private Sub cProject_UpdatedItem(ID As Integer)

        cFill.FillAllItems(cProject, ListItemsAll)
        If TabControlMain.SelectedTab Is TabProjectItem Then FillProjectItemList()

    End Sub

    ''' <summary>
    ''' Same pattern as items: always refill the all-locations list, and refill the tab's list only
    ''' when that tab is selected.
    ''' </summary>
    Private Sub cProject_UpdatedLocation(ID As Integer)

        cFill.FillAllLocations(cProject, ListLocAll)
        If TabControlMain.SelectedTab Is TabProjectLoc Then FillProjectLocList()

    End Sub

    ''' <summary>
    ''' The row is found by its string key. If the saved chapter is the selected one, its
    ''' description and scene list are also redrawn, so changes such as scene order show up.
    ''' </summary>
    Private Sub cProject_SavedChapter(ID As Integer)

        ' We always know the title (ytitleL1) like the desc and a number of other things

        Try
            Dim lviChapter As ListViewItem

            lviChapter = ListChapters.Items(CStr(ID))

            UpdateListItemFromChapter(lviChapter, ID)

            If SelectedChapterID() = ID Then
                DisplayChapterDesc(ID)
                FillSceneList(0)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the character's title and full name into every list that has a row for it, and then
    ''' redraws each visible scene row where it is the viewpoint character or one of the scene's
    ''' characters.
    ''' </summary>
    Private Sub cProject_SavedChar(ID As Integer)

        Dim strID As String
        Dim objCharacter As clsCharacter

        Try

            objCharacter = cProject.CharByID(ID)

            strID = CStr(ID)
            ' Update the char lists in ProjectChar and main form
            ListCharAll.Items(strID).Text = objCharacter.Title
            ' This unguarded lookup needs the character to already have a row in ListCharAll; if
            ' it has none, the step throws and the rest of the refresh is skipped into the Catch.
            ListCharAll.Items(strID).SubItems(1).Text = objCharacter.FullName


            If ListCharUsed.Items.ContainsKey(strID) Then _
                    ListCharUsed.Items(strID).Text = objCharacter.Title

            If ListCharAll.Items.ContainsKey(strID) Then
                ListCharAll.Items(strID).Text = objCharacter.Title
                ListCharAll.Items(strID).SubItems(1).Text = objCharacter.FullName
            End If

            ' Now update all the scenes that contain this character!
            Dim objScene As clsScene
            ' Only scenes of the currently listed chapter are checked; each row's Tag holds its
            ' scene ID.
            For Each lviScene As ListViewItem In ListScenes.Items
                objScene = cProject.SceneByID(lviScene.Tag)
                If objScene.ViewPointID = ID Then
                    UpdateListItemFromScene(lviScene, objScene.ID)
                ElseIf objScene.ContainsCharID(ID) Then
                    UpdateListItemFromScene(lviScene, objScene.ID)
                End If
            Next

            ' Also do ProjectChar's main list
            If TabControlMain.SelectedTab Is TabProjectChar Then StartResetCharListTimer()

            ' txtCharDesc.Tag holds the ID of the character whose description is shown. The empty
            ' check comes first because CInt of an empty string would throw.
            If CStr(txtCharDesc.Tag) <> "" Then
                If CInt(txtCharDesc.Tag) = ID Then FillCharDescText(ID)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' The ListView string indexer returns Nothing for a missing key, so a note with no row ends in
    ''' the Catch and is logged.
    ''' </summary>
    Private Sub cProject_SavedNote(ID As Integer)

        Dim objNote As clsNote

        Try
            objNote = cProject.NoteByID(ID)
            ListNotes.Items(CStr(ID)).Text = objNote.Title
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' A saved scene can change both its own row and its chapter's summary row, so both lists are
    ''' updated before the progressive display is refreshed.
    ''' </summary>
    Private Sub cProject_SavedScene(ID As Integer)

        ' We always know the title (ytitleL1) like the desc and a number of other things

        Try
            UpdateSceneList(ID)
            UpdateChapterList(ID)
            DisplayProgressive(True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


    End Sub

    ''' <summary>
    ''' Same flow as characters: update the title in both item lists, redraw the scene rows that
    ''' contain the item, then refill the tab list and the description if they show this item.
    ''' </summary>
    Private Sub cProject_SavedItem(ID As Integer)

        Dim strID As String
        Dim objItem As clsItem

        Try

            objItem = cProject.ItemByID(ID)

            strID = CStr(ID)
            If ListItemsUsed.Items.ContainsKey(strID) Then _
            ListItemsUsed.Items(strID).Text = objItem.Title

            If ListItemsAll.Items.ContainsKey(strID) Then ListItemsAll.Items(strID).Text = objItem.Title

            ' Now update all the scenes that contain this Item!
            Dim objScene As clsScene
            For Each lviScene As ListViewItem In ListScenes.Items
                objScene = cProject.SceneByID(lviScene.Tag)
                If objScene.ContainsItemID(ID) Then UpdateListItemFromScene(lviScene, objScene.ID)
            Next

            If TabControlMain.SelectedTab Is TabProjectItem Then FillProjectItemList()

            ' txtItemDesc.Tag is expected to hold the ID of the item whose description is shown;
            ' CInt turns it into a number to compare with the saved ID.
            If CInt(txtItemDesc.Tag) = ID Then FillItemDescText(ID)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as items, applied to location lists, scene rows that contain the location, the
    ''' location tab and the location description box.
    ''' </summary>
    Private Sub cProject_SavedLocation(ID As Integer)

        Dim strID As String
        Dim objLocation As clsLocation

        Try

            objLocation = cProject.LocationByID(ID)

            strID = CStr(ID)
            ' Like the character handler, this first write needs an existing ListLocAll row;
            ' without one the handler jumps to the Catch.
            ListLocAll.Items(strID).Text = objLocation.Title

            If ListLocUsed.Items.ContainsKey(strID) Then _
            ListLocUsed.Items(strID).Text = objLocation.Title

            If ListLocAll.Items.ContainsKey(strID) Then ListLocAll.Items(strID).Text = objLocation.Title

            ' Now update all the scenes that contain this Location!
            Dim objScene As clsScene
            For Each lviScene As ListViewItem In ListScenes.Items
                objScene = cProject.SceneByID(lviScene.Tag)
                If objScene.ContainsLocID(ID) Then UpdateListItemFromScene(lviScene, objScene.ID)
            Next

            If TabControlMain.SelectedTab Is TabProjectLoc Then FillProjectLocList()

            If CInt(txtLocDesc.Tag) = ID Then FillLocDescText(ID)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

#End Region

#Region " Main Menu subs "


    ''' <summary>
    ''' The input box is prefilled with the stored size, or the current form font size if none is
    ''' stored. An empty reply, for example from Cancel, changes nothing.
    ''' </summary>
    Private Sub SetUserInterfaceFontSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuUIFontSize.Click

        Dim strNewSize As String = ""

        strNewSize = InputBox("Enter the font size (8-16, or -1 for default)",
                              , CStr(cSettings.sGet("UIFontSize", Font.Size)), , )

        Try
            If strNewSize <> "" Then
                ' CShort throws on text that is not a number, which is logged. -1 stores and
                ' applies the default size. Values from 8 to 16 are stored and applied, so 12 sets
                ' 12pt. Anything else, such as 20, is ignored without a message.
                If CShort(strNewSize) = -1 Then
                    cSettings.sSet("UIFontSize", DefaultUIFont.Size)
                    cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), DefaultUIFont.Size)
                ElseIf (CShort(strNewSize) >= 8 And CShort(strNewSize) <= 16) Then

                    cSettings.sSet("UIFontSize", CShort(strNewSize))
                    ' The size is read back from settings rather than taken from the reply, so the
                    ' form uses the same value that was saved.
                    cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize",
                                    DefaultUIFont.Size))
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub


    ''' <summary>
    ''' Clicking the version entry runs the update check.
    ''' </summary>
    Private Sub tssVersion_Click(sender As Object, e As EventArgs) Handles tssVersion.Click

        CheckForUpdate(False, False)

    End Sub


    ''' <summary>
    ''' When the storyboard window reports that it closed, the form releases its reference through
    ''' DisposeOfStoryBoard.
    ''' </summary>
    Public Sub StoryBoard_ClosedForm() Handles Storyboard.ClosedForm

        DisposeOfStoryBoard()

    End Sub

#End Region

#Region " Context Menu click subs "

    ''' <summary>
    ''' Flips the used flag of every selected scene row and fires its save trigger. Each row has its
    ''' own Try, so one bad scene does not stop the rest.
    ''' </summary>
    Private Sub ctxToggleUsed_Click(sender As Object,
                                  e As EventArgs) Handles ctxToggleUsed.Click

        For Each lviItem As ListViewItem In ListScenes.SelectedItems
            Try
                Dim intID As Integer = lviItem.Tag
                ' Rows whose Tag is 0 or less are skipped.
                If intID > 0 Then
                    With cProject.SceneByID(intID)
                        .Unused = Not .Unused
                        .TriggerSaveEvent()
                    End With
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        Next

    End Sub

#End Region

#Region " Export Import "

    ''' <summary>
    ''' The folder is created if missing before writing. The file name is fixed, so every character
    ''' export goes to the same path in the project's export folder.
    ''' </summary>
    Private Sub tsmExportChar_Click(sender As Object, e As EventArgs) Handles tsmExportChar.Click

        Dim strFolder As String = cProject.ExportFolder
        cFile.MkMissingDir(strFolder)
        Dim strFilename As String = Path.Combine(strFolder, "ExportedCharacters.xml")
        cProject.ExportCharacters(strFilename)
    End Sub

    Private Sub tsmExportLocations_Click(sender As Object, e As EventArgs) Handles tsmExportLocations.Click

        Dim strFolder As String = cProject.ExportFolder
        cFile.MkMissingDir(strFolder)

        Dim strFilename As String = Path.Combine(strFolder, "ExportedLocations.xml")
        cProject.ExportLocations(strFilename)
    End Sub

    Private Sub tsmExportItems_Click(sender As Object, e As EventArgs) Handles tsmExportItems.Click

        Dim strFolder As String = cProject.ExportFolder
        cFile.MkMissingDir(strFolder)

        Dim strFilename As String = Path.Combine(strFolder, "ExportedItems.xml")
        cProject.ExportItems(strFilename)
    End Sub

    ''' <summary>
    ''' An empty file name from the picker means no file was chosen, and nothing is imported.
    ''' </summary>
    Private Sub ImportCharactersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportCharactersToolStripMenuItem.Click

        Dim strFilename As String
        strFilename = cFileSel.AskForFilename("Select the Characters file you want to import",
                                                cProject.ExportFolder, "*.xml")
        If strFilename <> "" Then cProject.ImportCharacters(strFilename)

    End Sub

    Private Sub ImportLocationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportLocationsToolStripMenuItem.Click

        Dim strFilename As String
        strFilename = cFileSel.AskForFilename("Select the Locations file you want to import",
                                                cProject.ExportFolder, "*.xml")
        If strFilename <> "" Then cProject.ImportLocations(strFilename)
    End Sub

    Private Sub ImportItemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportItemsToolStripMenuItem.Click

        Dim strFilename As String
        strFilename = cFileSel.AskForFilename("Select the Items file you want to import",
                                                cProject.ExportFolder, "*.xml")
        If strFilename <> "" Then cProject.ImportItems(strFilename)
    End Sub

#End Region

#Region " SceneList context menu "

    ''' <summary>
    ''' Before the status submenu opens, exactly one entry is checked: the one whose Tag equals the
    ''' selected scene's status. With no selection (-1), the check marks are left unchanged.
    ''' </summary>
    Private Sub mnuSetStatus_DropDownOpening(sender As Object, e As EventArgs) Handles mnuSetStatus.DropDownOpening

        Dim mnuItem As ToolStripMenuItem
        Dim objScene As clsScene
        Dim intID As Integer
        Dim intStatus As Integer

        Try

            intID = mvarSelectedSceneID

            If intID > -1 Then
                objScene = cProject.SceneByID(intID)
                intStatus = objScene.Status
                For Each mnuItem In mnuSetStatus.DropDownItems
                    If intStatus = mnuItem.Tag Then
                        mnuItem.Checked = True
                    Else
                        mnuItem.Checked = False
                    End If
                Next
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' PrintProgress is attached only for this print run and detached once PrintSceneNotes returns.
    ''' </summary>
    Private Sub SceneTitlesNotesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuPrintSceneNotes.Click

        Try
            Dim clsPSN As New clsPrintSceneNotes
            AddHandler clsPSN.PrintProgress, AddressOf PrintProgress

            clsPSN.PrintSceneNotes(cProject)

            RemoveHandler clsPSN.PrintProgress, AddressOf PrintProgress
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub ListLocUsed_SelectedIndexChanged(sender As Object,
                                               e As EventArgs) Handles ListLocUsed.SelectedIndexChanged

    End Sub

#End Region

#Region " Notes "

    ''' <summary>
    ''' Deleting notes from the notes context menu is handed to DeleteSelectedNotes.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As Object,
                                            e As EventArgs) Handles DeleteNoteToolStripMenuItem.Click

        DeleteSelectedNotes()

    End Sub

#End Region

#Region " FTP "

    ''' <summary>
    ''' After the FTP configuration call returns, the backup submenu is rebuilt so added, renamed or
    ''' deleted sites show up.
    ''' </summary>
    Private Sub ConfigureFTPSitesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConfigureFTPSitesToolStripMenuItem.Click

        cUploader.ShowMainForm()
        FillFTPDropDowns()

    End Sub

    ''' <summary>
    ''' Clearing first stops repeated calls from piling up duplicate entries. Each site name is
    ''' stored in Tag, and BackupToFTP reads it back from the clicked entry to choose the upload
    ''' target.
    ''' </summary>
    Private Sub FillFTPDropDowns()

        Try
            BackupToFTPToolStripMenuItem.DropDownItems.Clear()

            Dim mnuNew As ToolStripMenuItem

            Dim colFTPSites As Collection = cUploader.FTPSites

            For Each FTPsite As FTPUpload.clsSite In colFTPSites
                mnuNew = New ToolStripMenuItem
                mnuNew.Text = FTPsite.Name
                mnuNew.Tag = FTPsite.Name

                BackupToFTPToolStripMenuItem.DropDownItems.Add(mnuNew)
                AddHandler mnuNew.Click, AddressOf BackupToFTP

            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub BackupToFTP(sender As Object, e As EventArgs)
        Try
            '5.3.2p2

            Dim strFTPSiteName As String = CStr(CType(sender, ToolStripMenuItem).Tag)

            ' A project with content is saved before the backup is made, so the uploaded file
            ' holds the current edits.
            If cProject.NotBlank Then SaveProject(False)

            Call cSubs.BusyMouse()
            ' LastFullBackupFilename is read only after BackupProject reports success; on failure
            ' nothing is uploaded and no message is shown here.
            If cProject.BackupProject(True) Then

                Dim strFullBackupFilename As String =
                        cProject.LastFullBackupFilename
                ' Success and failure both get a translated message; @1@ and @2@ are filled in
                ' order from the array.
                If cUploader.UploadFile(strFTPSiteName, strFullBackupFilename, False) Then
                    cLang.TransMsgBox("@1@ successfully uploaded to FTP site @2@",
                                      MsgBoxStyle.OkOnly, "", {strFullBackupFilename, strFTPSiteName})
                Else
                    cLang.TransMsgBox("Upload to @1@ failed.", MsgBoxStyle.Exclamation, "", {strFTPSiteName})
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        '5.3.2p2 end

    End Sub

#End Region

#Region " Context menu stuff "

    Private Sub ListCharAll_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListCharAll.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Every entry starts disabled. New is enabled for a non-empty project, and the
    ''' chapter-specific entries only when a chapter is selected (ID above 0).
    ''' </summary>
    Private Sub ctxChapters_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ctxChapters.Opening

        Dim intID As Integer = SelectedChapterID()
        ctxChapNew.Enabled = False
        ctxChapEdit.Enabled = False
        ctxChapToggleType.Enabled = False
        ctxChapToggleUsed.Enabled = False
        ctxChapMarkEnd.Enabled = False
        ctxChapMarkMiddle.Enabled = False

        If Not cProject.IsEmpty Then ctxChapNew.Enabled = True

        If intID > 0 Then
            ctxChapEdit.Enabled = True
            ctxChapToggleType.Enabled = True
            ctxChapToggleUsed.Enabled = True
            ctxChapMarkEnd.Enabled = True
            ctxChapMarkMiddle.Enabled = True
        End If

    End Sub

    Private Sub OpenRTFWithDefaultEditorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenRTFWithDefaultEditorToolStripMenuItem.Click

        Try
            Dim intID As Integer = mvarSelectedSceneID

            Dim objScene As clsScene
            Dim strRTF As String = ""

            ' A scene cannot be opened outside the program while it is locked in a program editor
            ' or already out for external editing.
            If intID > 0 Then
                objScene = cProject.SceneByID(intID)
                If objScene.Locked Then
                    cLang.TransMsgBox("Scene is already open in a yWriter editor.")
                ElseIf objScene.EditingExternal Then
                    cLang.TransMsgBox("Scene is already open in an external editor.")
                Else
                    ' The scene is marked as being edited externally before the file is launched.
                    ' Scene edits on the main screen are then locked and the scene's row redrawn,
                    ' so the program does not edit the same RTF at the same time.
                    objScene.MarkExternalEditing()
                    strRTF = Path.Combine(RTFPathV5(cProject.ProjectPath), objScene.RTFFilename)

                    cFile.RunFile(strRTF)

                    LockMainScreenSceneEdits()
                    UpdateSceneList(intID)

                    ' The warning is shown once; the ShownExternalWarning setting then stops it
                    ' from coming back on later opens.
                    If Not cSettings.sGet("ShownExternalWarning", False) Then
                        cLang.TransMsgBox("External Scene Editing is NOT RECOMMENDED.@1@" &
                                          "It's easy to lose data - e.g. by clicking " &
                                          "'Finished with external editor' when you haven't.@1@" &
                                          "You must right-click the scene and click " &
                                          "'Finished with External Editor' to reload the scene " &
                                          "AFTER you close the external RTF editor", MsgBoxStyle.Exclamation, "",
                                          {vbNewLine})

                        cSettings.sSet("ShownExternalWarning", True)
                    End If
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

#End Region

End Class
