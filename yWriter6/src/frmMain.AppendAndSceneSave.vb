' Lets the main form save a displayed scene's goal, conflict, outcome, notes and description, and
' lock or unlock those fields. It also imports text or RTF files as scenes, and appends another
' project's characters, items, locations, chapters and scenes into the loaded one, remapping IDs
' as it goes. It also enables export, backup and import menus only when a project is loaded, and
' builds the status menus from StatusNames. The three save handlers share one sequence: read the
' displayed scene ID, refuse if an editor window has that scene open, then write the fields and
' call Save.
Imports Lorbeto
Imports SJVars
Imports SJVars.clsShared
Imports yW5Lib

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ' Project file object

    Private Sub cmdSaveGoals_Click(sender As Object, e As EventArgs) Handles cmdSaveGoals.Click
        ' A result of 0 means the scene list is empty, so nothing is written. The editor check
        ' comes before any field is written, so an open editor's copy is never overwritten from
        ' here.
        If DisplayedSceneID() > 0 Then
            Dim intTempSceneID As Integer = DisplayedSceneID()
            ' colEditors is keyed by the scene ID as a string, so the ID must be converted with
            ' CStr for the lookup to match.
            If colEditors.Contains(CStr(intTempSceneID)) Then
                cLang.TransMsgBox("This scene is already being edited. Cannot save changes.")
                Exit Sub
            End If
            Dim cTempScene As clsScene = cProject.SceneByID(intTempSceneID)
            If cTempScene IsNot Nothing Then
                cTempScene.Goal = txtGoal.Text
                cTempScene.Conflict = txtConflict.Text
                cTempScene.Outcome = txtOutcome.Text
                cTempScene.Save()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same guard sequence as cmdSaveGoals_Click, but writes only the notes.
    ''' </summary>
    Private Sub cmdSaveSceneNotes_Click(sender As Object, e As EventArgs) Handles cmdSaveSceneNotes.Click
        If DisplayedSceneID() > 0 Then
            Dim intTempSceneID As Integer = DisplayedSceneID()
            If colEditors.Contains(CStr(intTempSceneID)) Then
                cLang.TransMsgBox("This scene is already being edited. Cannot save changes.")
                Exit Sub
            End If
            Dim cTempScene As clsScene = cProject.SceneByID(intTempSceneID)
            If cTempScene IsNot Nothing Then
                cTempScene.Notes = txtSceneNotes.Text
                cTempScene.Save()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same guard sequence as cmdSaveGoals_Click, but writes only the description text.
    ''' </summary>
    Private Sub cmdSaveSceneDesc_Click(sender As Object, e As EventArgs) Handles cmdSaveSceneDesc.Click
        If DisplayedSceneID() > 0 Then
            Dim intTempSceneID As Integer = DisplayedSceneID()
            If colEditors.Contains(CStr(intTempSceneID)) Then
                cLang.TransMsgBox("This scene is already being edited. Cannot save changes.")
                Exit Sub
            End If
            Dim cTempScene As clsScene = cProject.SceneByID(intTempSceneID)
            If cTempScene IsNot Nothing Then
                cTempScene.DescText = txtDesc.Text
                cTempScene.Save()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 whenever the scene list is empty, so a stale mvarDisplayedSceneID left over from
    ''' an earlier list is not acted on.
    ''' </summary>
    Private Function DisplayedSceneID() As Integer
        If ListScenes.Items.Count = 0 Then
            DisplayedSceneID = 0
        Else
            DisplayedSceneID = mvarDisplayedSceneID
        End If
    End Function

    Private Sub tabSceneNotes_Click(sender As Object, e As EventArgs) Handles tabSceneNotes.Click
    End Sub

    ''' <summary>
    ''' Mirrors EnableMainScreenSceneEdits control for control, so the two must be kept in step when
    ''' fields are added.
    ''' </summary>
    Private Sub LockMainScreenSceneEdits()
        txtGoal.ReadOnly = True
        txtConflict.ReadOnly = True
        txtOutcome.ReadOnly = True
        txtSceneNotes.ReadOnly = True
        txtDesc.ReadOnly = True
        txtSceneTitle.ReadOnly = True
        cmdSaveGoals.Enabled = False
        cmdSaveSceneDesc.Enabled = False
        cmdSaveSceneNotes.Enabled = False
    End Sub

    Private Sub EnableMainScreenSceneEdits()
        txtGoal.ReadOnly = False
        txtConflict.ReadOnly = False
        txtOutcome.ReadOnly = False
        txtSceneNotes.ReadOnly = False
        txtDesc.ReadOnly = False
        txtSceneTitle.ReadOnly = False
        cmdSaveGoals.Enabled = True
        cmdSaveSceneDesc.Enabled = True
        cmdSaveSceneNotes.Enabled = True
    End Sub

    Private Sub mnuLocalise_Click(sender As Object, e As EventArgs) Handles mnuLocalise.Click
    End Sub


    Private Sub ScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScenesToolStripMenuItem.Click
        Try
            ' A chapter ID of zero or less means no usable chapter is selected, and the import
            ' stops before the file dialog opens.
            Dim lngChID As Integer = SelectedChapterID()
            If lngChID <= 0 Then
                cLang.TransMsgBox("Select a chapter first")
                Exit Sub
            End If
            cLang.TransMsgBox("Select one or more txt/rtf files, and yWriter will add them to the selected chapter as scenes.@1@(Note that the original files will be copied into the project, and left untouched.)", vbOKOnly, "", vbNewLine)

            Dim cTempScene As clsScene
            Dim strText As String = ""
            Dim cCol As Collection
            Dim strFile As String = ""
            cCol = cFileSel.GetFiles(cProject.ProjectPath, "Select one or more txt/rtf files", "*.TXT;*.RTF")
            If cCol.Count > 0 Then
                ' The collection is 1-based, and empty entries are skipped.
                For i As Integer = 1 To cCol.Count
                    strFile = cCol(i)
                    If strFile <> "" Then
                        cFile.ReadTextFile(strFile, strText)
                        cTempScene = New clsScene
                        cTempScene.V6 = cProject.V6File
                        ' The title is the bare file name, so "C:\notes\Intro.txt" becomes
                        ' "Intro".
                        cTempScene.Title = cFile.FileOnly(cFile.FileWithoutExt(strFile))
                        cTempScene.TextRTF = strText
                        ' The scene is added to the project and chapter before Save, so it is
                        ' registered in the project before its data is written.
                        cProject.AddSceneToProjectAndChapter(cTempScene, lngChID)
                        cTempScene.Save()
                    End If
                Next
                ' The word-count log is updated once, after all files are imported, rather than
                ' once per file.
                cProject.UpdateWCLog()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub AppendYWriter5ProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AppendYWriter5ProjectToolStripMenuItem.Click
        ' Any runtime error jumps to L1, which logs it and resumes at the statement after the one
        ' that failed, so the append keeps going past individual failures.
        On Error GoTo L1

        If cProject.IsEmpty = True Then
            cLang.TransMsgBox("No project loaded - cannot append to it.")
            Exit Sub
        End If

        Dim strAppendProject As String = ""
        strAppendProject = cFileSel.GetFile(cSpecialFolders.MyDocsFolder, "*.yw5;*.ywc5;*.yw6")
        If strAppendProject = "" Then Exit Sub
        ' Both folders get a trailing slash before comparing, so "C:\Proj" and "C:\Proj\" count as
        ' the same project.
        If cFile.AddSlashIfMissing(cFile.PathOnly(strAppendProject)) = cFile.AddSlashIfMissing(cProject.ProjectPath) Then
            cLang.TransMsgBox("You can't add a project to itself!")
            Exit Sub
        End If

        Dim cTempProject As New clsProject
        cTempProject.Load(strAppendProject, True)

        Dim lngTempID As Integer
        Dim intIndex As Integer
        Dim cTempCharacter As clsCharacter
        Dim cTempScene As clsScene
        Dim cTempItem As clsItem
        Dim cTempLocation As clsLocation
        Dim cTempChapter As clsChapter
        '
        Dim cCharCol As New Collection
        Dim cTempChar As clsCharacter
        '
        Dim cItemCol As New Collection
        Dim cTempItem2 As clsItem
        '
        Dim cLocCol As New Collection
        Dim cTempLoc As clsLocation
        '
        Dim cScnCol As New Collection
        Dim cTempScene2 As clsScene
        '
        Dim cChapCol As New Collection
        '
        Dim cTempChapter2 As clsChapter
        '
        Dim blnOK As Boolean
        '
        Dim colScns As Collection
        '
        cSubs.BusyMouse()

        ' An entity whose ID and title both match one in the current project is treated as already
        ' present and skipped. Any other entity is added, and a mapping object records its old ID
        ' in ID and the ID it holds after AddChar in Tags. For example, if AddChar gives old
        ' character 4 the ID 9, the mapping is ID=4, Tags=9.
        For Each cTempCharacter In cTempProject.Chars
            blnOK = False
            If cProject.Chars.IDUsed(cTempCharacter.ID) Then
                If cProject.CharByID(cTempCharacter.ID).Title = cTempCharacter.Title Then
                    blnOK = True
                End If
            End If
            If Not (blnOK) Then
                cTempChar = New clsCharacter
                cTempChar.ID = cTempCharacter.ID
                cTempChar.Title = cTempCharacter.Title
                cProject.AddChar(cTempCharacter)
                lngTempID = cTempCharacter.ID
                cTempChar.Tags = lngTempID
                ' The mapping collection is keyed by the ID read back after adding.
                cCharCol.Add(cTempChar, CStr(lngTempID))
            End If
        Next
        '
        For Each cTempItem In cTempProject.Items
            blnOK = False
            If cProject.Items.IDUsed(cTempItem.ID) Then
                If cProject.ItemByID(cTempItem.ID).Title = cTempItem.Title Then
                    blnOK = True
                End If
            End If
            If Not (blnOK) Then
                cTempItem2 = New clsItem
                cTempItem2.ID = cTempItem.ID
                cTempItem2.Title = cTempItem.Title
                cProject.AddItem(cTempItem)
                lngTempID = cTempItem.ID
                cTempItem2.Tags = lngTempID
                cItemCol.Add(cTempItem2, CStr(lngTempID))
            End If
        Next
        ' Locations use the same match-or-add mapping as characters.
        For Each cTempLocation In cTempProject.Locations
            blnOK = False
            If cProject.Locations.IDUsed(cTempLocation.ID) Then
                If cProject.LocationByID(cTempLocation.ID).Title = cTempLocation.Title Then
                    blnOK = True
                End If
            End If
            If Not (blnOK) Then
                cTempLoc = New clsLocation
                cTempLoc.ID = cTempLocation.ID
                cTempLoc.Title = cTempLocation.Title
                cProject.AddLocation(cTempLocation)
                lngTempID = cTempLocation.ID
                cTempLoc.Tags = lngTempID
                cLocCol.Add(cTempLoc, CStr(lngTempID))
            End If
        Next
        '
        For Each cTempChapter In cTempProject.Chapters
            cTempChapter2 = New clsChapter
            cTempChapter2.ID = cTempChapter.ID
            cTempChapter2.Title = cTempChapter.Title
            cTempChapter.ID = 0
            cProject.AddChapter(cTempChapter)
            lngTempID = cTempChapter.ID
            cTempChapter2.Tags = lngTempID
            cChapCol.Add(cTempChapter2)
        Next
        '
        Dim j As Integer
        '
        For Each cTempScene In cTempProject.Scenes
            ' Indexes are walked from the last down to 1, while each reference to a remapped old
            ' ID is removed and re-added under its new ID from Tags.
            For Each cTempChar In cCharCol
                intIndex = cTempScene.CharCount
                Do While intIndex >= 1
                    If cTempScene.CharIDByIndex(intIndex) = cTempChar.ID Then
                        cTempScene.RemoveCharByID(cTempChar.ID)
                        cTempScene.AddCharByID(CInt(cTempChar.Tags))
                    End If
                    intIndex -= 1
                Loop
            Next


            For Each cTempItem2 In cItemCol
                intIndex = cTempScene.ItemCount
                Do While intIndex >= 1
                    If cTempScene.ItemIDByIndex(intIndex) = cTempItem2.ID Then
                        cTempScene.RemoveItemByID(cTempItem2.ID)
                        cTempScene.AddItemByID(CInt(cTempItem2.Tags))
                    End If
                    intIndex -= 1
                Loop
            Next
            For Each cTempLoc In cLocCol
                intIndex = cTempScene.LocationCount
                Do While intIndex >= 1
                    If cTempScene.LocationIDByIndex(intIndex) = cTempLoc.ID Then
                        cTempScene.RemoveLocationByID(cTempLoc.ID)
                        cTempScene.AddLocationByID(CInt(cTempLoc.Tags))
                    End If
                    intIndex -= 1
                Loop
            Next

            ' cTempScene2 records the scene's old ID and, later in Tags, its new ID. The chapter
            ' rebuild below needs both.
            cTempScene2 = New clsScene
            cTempScene2.V6 = cProject.V6File
            cTempScene2.ID = cTempScene.ID
            cTempScene2.Title = cTempScene.Title
            ' If the appended project had no chapters, scenes go to the focused chapter, or else
            ' the first one listed. If the list is empty, BelongsToChID is left as loaded.
            If cChapCol.Count = 0 Then
                If ListChapters.Items.Count <> 0 Then
                    If ListChapters.FocusedItem Is Nothing Then
                        cTempScene.BelongsToChID = CInt(ListChapters.Items(0).Tag)
                    Else
                        cTempScene.BelongsToChID = CInt(ListChapters.FocusedItem.Tag)
                    End If
                End If
            Else
                ' This maps the old chapter ID to the new one. A scene whose chapter is not found
                ' keeps its old chapter ID.
                For Each cTempChapter2 In cChapCol
                    If cTempScene.BelongsToChID = cTempChapter2.ID Then
                        cTempScene.BelongsToChID = cTempChapter2.Tags
                        Exit For
                    End If
                Next
            End If
            ' The ID is zeroed before adding, so the ID read back into lngTempID afterwards is the
            ' one the current project holds.
            cTempScene.ID = 0
            cProject.AddSceneToProjectAndChapter(cTempScene, cTempScene.BelongsToChID)
            ' Scene text not already in memory is read from the appended project's folder. The RTF
            ' file name is then cleared and the text is written into the current project's folder.
            If cTempScene.TextRTF = "" Then
                cTempScene.LoadRTFV5(cTempProject.ProjectPath)
            End If
            cTempScene.ClearRTFFilename()
            cTempScene.SaveRTFV5(cProject.ProjectPath)
            '
            lngTempID = cTempScene.ID
            cTempScene2.Tags = lngTempID
            cScnCol.Add(cTempScene2)
        Next
        '
        Dim myScene As clsScene
        Dim myChapter As clsChapter
        colScns = New Collection
        ' Each appended chapter's scene list still holds old scene IDs. It is copied out, cleared,
        ' and rebuilt by mapping each old ID through cScnCol. For example, old IDs 3 and 7, with
        ' mappings 3→12 and 7→13, become 12 and 13 in the same order. IDs with no mapping are
        ' dropped.
        For Each myChapter In cChapCol
            cTempChapter = cProject.ChapterByID(CInt(myChapter.Tags))
            colScns.Clear()
            For j = 1 To cTempChapter.SceneCount
                colScns.Add(cTempChapter.sceneIDByIndex(j))
            Next

            cTempChapter.ClearScenes()
            Do Until colScns.Count = 0
                For Each myScene In cScnCol
                    If CInt(colScns(1)) = myScene.ID Then
                        cTempChapter.AddSceneID(CInt(myScene.Tags))
                        Exit For
                    End If
                Next
                ' The front entry is removed whether or not it matched, so the loop always ends.
                colScns.Remove(1)
            Loop
        Next

        cTempProject = Nothing
        ' The merged project is saved only after all remapping is done.
        SaveProject(True)
        cSubs.NormalMouse()
        Exit Sub
L1:
        ' Err() is logged with the method's identity. Resume Next then continues after the failing
        ' statement, which can include the final cursor reset.
        cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' The export, backup and import handlers share one rule: their items are disabled while no
    ''' project is loaded and enabled otherwise.
    ''' </summary>
    Private Sub mnuExportProj_DropDownOpening(sender As Object, e As EventArgs) Handles mnuExportProj.DropDownOpening
        If cProject.IsEmpty Then
            cMenuSubs.DisableDropdownItems(mnuExportProj)
        Else
            cMenuSubs.EnableDropdownItems(mnuExportProj)
        End If
    End Sub

    Private Sub mnuExportData_DropDownOpening(sender As Object, e As EventArgs) Handles mnuExportData.DropDownOpening
        If cProject.IsEmpty Then
            cMenuSubs.DisableDropdownItems(mnuExportData)
        Else
            cMenuSubs.EnableDropdownItems(mnuExportData)
        End If
    End Sub

    Private Sub mnuBackupMenu_DropDownOpening(sender As Object, e As EventArgs) Handles mnuBackupMenu.DropDownOpening
        If cProject.IsEmpty Then
            cMenuSubs.DisableDropdownItems(mnuBackupMenu)
        Else
            cMenuSubs.EnableDropdownItems(mnuBackupMenu)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when any editor is open, after warning the user and bringing the editors
    ''' forward, so the caller should stop.
    ''' </summary>
    Private Function EditorWindowsOpenWarning() As Boolean
        If Editing() Then
            EditorWindowsOpenWarning = True
            cLang.TransMsgBox("Please close all editor windows first.")
            ShowAllEditorWindows()
        Else
            EditorWindowsOpenWarning = False
        End If
    End Function

    Private Sub ImportDataToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles ImportDataToolStripMenuItem.DropDownOpening
        If cProject.IsEmpty Then
            cMenuSubs.DisableDropdownItems(ImportDataToolStripMenuItem)
        Else
            cMenuSubs.EnableDropdownItems(ImportDataToolStripMenuItem)
        End If
    End Sub

    Private Sub QuickstartGuidePDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuickstartGuidePDFToolStripMenuItem.Click
        cWWW.WebSiteVisit("http://guide.example/quickstart")
    End Sub

    Private Sub SetupStatusNames()

        Try
            ' Both menus are cleared first, so calling this again does not duplicate entries.
            Me.ctxSetStatus.DropDownItems.Clear()
            Me.mnuSetStatus.DropDownItems.Clear()

            ' Index 0 of StatusNames is skipped. A length of 5 gives four entries in each menu,
            ' with Tags 1 to 4.
            For i As Integer = 1 To StatusNames.Length - 1

                ' Separate ToolStripMenuItem instances are built for the main menu and the context
                ' menu, because a ToolStrip item can belong to only one owner at a time. Both
                ' instances share mnuStatus_Click, which can tell the statuses apart by Tag.
                Dim tmp As New System.Windows.Forms.ToolStripMenuItem
                tmp.Text = cLang.GetTranslation(StatusNames(i))
                tmp.Tag = i
                Me.mnuSetStatus.DropDownItems.Add(tmp)
                AddHandler tmp.Click, AddressOf mnuStatus_Click
                ' The first status starts checked in both menus.
                If i = 1 Then tmp.Checked = True
                tmp = New System.Windows.Forms.ToolStripMenuItem
                tmp.Text = cLang.GetTranslation(StatusNames(i))
                tmp.Tag = i
                ' Only the context-menu copy gets a Name, the status index as a string.
                tmp.Name = CStr(i)
                Me.ctxSetStatus.DropDownItems.Add(tmp)
                AddHandler tmp.Click, AddressOf mnuStatus_Click
                If i = 1 Then tmp.Checked = True
            Next
        Catch ex As Exception
            ' A failure part-way is logged, and either menu may be left partly filled.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try


    End Sub


End Class
