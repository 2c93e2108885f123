' Handles the main form's menu commands for importing older project formats, splitting embedded
' yW2 scenes, creating chapters in bulk, building a debug archive, removing scenes, starting
' exports and running fixed-phrase searches. Every handler works on the shared cProject and
' reports caught errors through cLog.AddAction rather than to the user. Each whole-project import
' follows the same order: SaveAndContinue asks for confirmation, CloseProject must succeed, the
' importer fills cProject, and only then are external windows closed and settings applied. The
' canned find commands put state into SearchLoc, SearchString and CaseSensitive, and FindNext
' reads that state.
Option Strict Off
Option Explicit On

Imports yW5Lib
Imports SJVars.clsShared

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form


#Region "yWriter2 import"
	''' <summary>
	''' Asks for confirmation through SaveAndContinue, then runs the yWriter2 importer with an empty
	''' file name. External windows are closed only when ImportYW2 reports success.
	''' </summary>
	Public Sub mnuImportyWriter2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportyWriter2.Click
		
        Try
            If SaveAndContinue("Are you sure you want to import a yWriter2 project? (If you proceed, your current project will be saved first.)") Then
                Dim cYW2 As New clsImportYW2
                If cYW2.ImportYW2(cProject, "") Then
                    CloseExternalWindows()
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
	End Sub
	
	''' <summary>
	''' Converts each selected scene in turn. ConvYW2 catches its own errors, so one failed scene
	''' does not stop the rest. The closing message appears even when nothing was selected or no
	''' scene held yW2 data. The source scenes are never removed here.
	''' </summary>
	Public Sub mnuConvYW2Scn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConvYW2Scn.Click
        Try

            For Each LI As ListViewItem In ListScenes.SelectedItems
                ConvYW2(LI)
            Next
            cLang.TransMsgBox("The original scenes have been split into the yW2 scenes they contained. Check them over, and once you're sure the details have migrated properly you should delete the source scenes.")
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

	''' <summary>
	''' A scene counts as holding yW2 data only if its plain text contains the "&lt;@@@&gt;" marker.
	''' clsYW2Text parses the whole text. One new scene is built for each parsed yW2 scene and
	''' inserted after the source in the same chapter, and each new scene gets a viewpoint character
	''' matched by title or newly created.
	''' </summary>
	Private Sub ConvYW2(ByVal LI As ListViewItem)
        Try


            ' The list item's Tag holds the scene ID. An item whose ID converts to zero or less is
            ' skipped.
            Dim SID As Integer = CInt(LI.Tag)
            If SID > 0 Then
                Dim Scene As clsScene = cProject.SceneByID(SID)

                If InStr(Scene.ConvertedToPlainText, "<@@@>") > 0 Then


                    ' InStr is 1-based and Substring is 0-based, so the marker position minus one
                    ' is the length of the text before it. For "Intro<@@@>…", InStr gives 6 and
                    ' Substring(0, 5) gives "Intro". A marker at the very start yields an empty
                    ' string.
                    Dim s As String = Trim(Scene.ConvertedToPlainText.Substring(0, InStr(Scene.ConvertedToPlainText, "<@@@>") - 1))

                    cText.EatCrapFromEnd(s)

                    ' When the leading text contains "words)", the source scene's own description
                    ' becomes the fallback instead.
                    If InStr(s, "words)") > 0 Then
                        s = Scene.DescText
                        End If

                    Dim cYW2 As New yW2Lib.clsYW2Text(cLog)

                    cYW2.SetText(Scene.ConvertedToPlainText, False)

                    Dim viewID As Integer
                    Dim ViewName As String
                    Dim ChID As Integer
                    Dim InsertAt As Integer
                    ChID = Scene.BelongsToChID
                    ' Inserts start just after the source scene in its chapter. InsertAt rises after
                    ' each insert, so the new scenes follow the source in yW2 order.
                    InsertAt = cProject.ChapterByID(ChID).SceneIndex(SID) + 1

                    ' If the parser finds no scenes, nothing is created and the source scene is
                    ' left as it is.
                    If cYW2.SceneCount >= 1 Then
                        For sc As Integer = 1 To cYW2.SceneCount
                            Dim s1 As New yW5Lib.clsScene
                            s1.V6 = cProject.V6File
                            s1.BelongsToChID = ChID
                            s1.Conflict = cYW2.Scene(sc).Conflict
                            s1.Day_Renamed = cYW2.Scene(sc).Day_Renamed
                            ' A yW2 scene's long description is used unless it is missing or the
                            ' literal "N/A". In both of those cases the fallback text s is used.
                            If cYW2.Scene(sc).LongDesc Is Nothing Then
                                s1.DescText = s
                            ElseIf cYW2.Scene(sc).LongDesc <> "N/A" Then
                                s1.DescText = cYW2.Scene(sc).LongDesc
                            Else
                                s1.DescText = s
                            End If
                            s1.Field(1) = cYW2.Scene(sc).Field1
                            s1.Field(2) = cYW2.Scene(sc).Field2
                            s1.Field(3) = cYW2.Scene(sc).Field3
                            s1.Field(4) = cYW2.Scene(sc).Field4
                            s1.Goal = cYW2.Scene(sc).Goal
                            s1.Hour_Renamed = cYW2.Scene(sc).Hour_Renamed
                            s1.LastsDays = cYW2.Scene(sc).LastsDays
                            s1.LastsHours = cYW2.Scene(sc).LastsHours
                            s1.LastsMinutes = cYW2.Scene(sc).LastsMinutes
                            s1.Minute_Renamed = cYW2.Scene(sc).Minute_Renamed
                            s1.Outcome = cYW2.Scene(sc).Result
                            ' Status is shifted down by one, so a yW2 status of 1 becomes 0 here.
                            s1.Status = cYW2.Scene(sc).Status - 1

                            s1.TextRTF = Trim(cYW2.Scene(sc).Content)
                            ' The yW2 short description becomes the title unless it is "N/A". In
                            ' that case the source title is reused, and when there are several
                            ' parsed scenes it gets a numbered suffix. For a source "Arrival"
                            ' split into three, the second scene becomes "Arrival part 2".
                            If cYW2.Scene(sc).Desc <> "N/A" Then
                                s1.Title = cYW2.Scene(sc).Desc
                            Else
                                If cYW2.SceneCount = 1 Then
                                    s1.Title = Scene.Title
                                Else
                                    s1.Title = Scene.Title & " part " & sc
                                End If
                            End If


                            ' The actor name is compared with existing character titles through
                            ' cText.StringsEqual, and the first match wins. The character list is
                            ' scanned again for every parsed scene, so a character created for one
                            ' scene is found and reused by later scenes with the same actor.
                            ViewName = cYW2.Scene(sc).Actor
                            Dim match As Boolean = False
                            For Each Ch2 As yW5Lib.clsCharacter In cProject.Chars
                                If cText.StringsEqual(Ch2.Title, ViewName) Then
                                    viewID = Ch2.ID
                                    match = True
                                    Exit For
                                End If
                            Next
                            If Not match Then
                                ' With no match, a character is created whose title and full name
                                ' are both the actor name. Its other text fields are set to empty
                                ' strings.
                                Dim ch3 As New yW5Lib.clsCharacter
                                ch3.Title = ViewName
                                ch3.AKA = ""
                                ch3.Bio = ""
                                ch3.FullName = ViewName
                                ch3.Goals = ""
                                cProject.AddChar(ch3)
                                viewID = ch3.ID
                            End If
                            s1.SetViewpointByID(viewID)
                            ' The scene is added at InsertAt and its text is written as an RTF
                            ' file under the project path. InsertAt then advances by one, so the
                            ' new scenes keep their yW2 order after the source.
                            cProject.AddSceneToProjectAndChapter(s1, ChID, InsertAt)
                            s1.SaveRTFV5(cProject.ProjectPath)
                            InsertAt += 1
                        Next
                    End If

                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Prompts for a count, defaulting to 10. Cancelling or entering non-numeric text makes CInt
    ''' throw, which leaves the count at 0, so nothing happens. Zero or negative counts also do
    ''' nothing, and counts over 100 are refused with a message.
    ''' </summary>
    Public Sub mnuCreateChapters_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuChapterMultiNew.Click
        Dim x As Integer
        Dim i As Integer
        Dim s As String
        Dim cChapter As yW5Lib.clsChapter
        Dim num As String
        Dim n As Integer
        Dim lngChapters As Integer

        Try
            lngChapters = CInt(InputBox("How many chapters would you like to create?", , 10))
        Catch
            lngChapters = 0
        End Try

        If lngChapters > 0 Then

            If lngChapters > 100 Then
                cLang.TransMsgBox("Please specify 100 chapters or less")
                Exit Sub
            End If
            Try
                s = "Chapter "
                ' x starts at the chapter count and is raised to the largest number found after
                ' the last space of any existing title. With three chapters titled "Chapter 1",
                ' "Chapter 2" and "Chapter 12", x becomes 12 and the new chapters start at
                ' "Chapter 13".
                x = cProject.Chapters.Count
                ' An error while scanning titles is swallowed, so any value of x reached before
                ' the error is kept.
                Try
                    For Each cChapter In cProject.Chapters

                        num = Trim(cChapter.Title)
                        n = InStrRev(num, " ")
                        If n > 0 Then
                            ' Val reads only the leading numeric part, so a title such as "Part
                            ' Two" gives 0 and leaves x unchanged. Titles with no space are not
                            ' examined at all.
                            If Val(Mid(num, n + 1)) > x Then
                                x = CInt(Val(Mid(num, n + 1)))
                            End If
                        End If

                    Next
                Catch
                End Try

                Dim lngExisting As Integer = cProject.Chapters.Count
                For i = 1 To lngChapters
                    cChapter = New yW5Lib.clsChapter
                    ' In VB, + binds tighter than &, so x + i is added first and then appended.
                    ' With x = 12 and i = 1 this gives "Chapter 13", not "Chapter 121".
                    cChapter.Title = s & x + i
                    ' SortOrder continues from the existing chapter count and does not depend on
                    ' the title numbers. With three existing chapters, the new ones get 4, 5 and
                    ' so on.
                    cChapter.SortOrder = lngExisting + i
                    cProject.AddChapter(cChapter)
                Next
                SaveProject(False)
            Catch
                cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub


#Region "yW2 to yw5Lib.clsCharacter import"


#End Region

    ''' <summary>
    ''' Saves a non-blank project first so the file on disk is current. The project file is then
    ''' read as text, and the contents of its desc, title, bio and goals elements are replaced with
    ''' placeholder words. That text is written next to the project together with a listing of the
    ''' scene RTF files, and both are packed into one zip along with the settings, server, globals
    ''' and log files.
    ''' </summary>
    Public Sub mnuCreateDebug_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateDebug.Click
        Try
            Dim content As String = ""
            Dim cFiles As New Collection
            Dim sbRTFFiles As New System.Text.StringBuilder
            Dim outfile As String
            Dim rtffile As String
            Dim zipfile As String

            If cProject.NotBlank Then
                SaveProject(True)
            End If
            cLog.AddAction("Creating debug file", "", "")
            cFile.LoadTextFile(cProject.FileWithPath, content, False)
            cFile.FillFiles(RTFPathV5(cProject.ProjectPath), "*.rtf", cFiles)
            ' The Collection filled by FillFiles is 1-based, hence the loop from 1 to Count. Each
            ' listing line gives the full path, the size and the date of one RTF file.
            For i As Integer = 1 To cFiles.Count
                Dim file As String
                file = IO.Path.Combine(RTFPathV5(cProject.ProjectPath), CStr(cFiles(i)))
                sbRTFFiles.Append(file & " " & cFile.FileSize(file) & " " & cFile.FileDate(file) & vbCrLf)
            Next

            content = cHtml.ReplaceBetweenTags(content, "<desc>", "</desc>", "Description Removed")
            content = cHtml.ReplaceBetweenTags(content, "<title>", "</title>", "Title Removed")
            content = cHtml.ReplaceBetweenTags(content, "<bio>", "</bio>", "Bio Removed")
            content = cHtml.ReplaceBetweenTags(content, "<goals>", "</goals>", "Goals Removed")

            ' File names are derived from the project file name without its extension. For
            ' "Novel.yw5" this produces "Novel_yw5.dbg" and "Novel_yw5_rtf.dbg", and the zip name
            ' built below becomes "Novel_yw5.zip".
            outfile = cFile.FileWithoutExt(cProject.FileWithPath) & "_yw5.dbg"
            rtffile = cFile.FileWithoutExt(cProject.FileWithPath) & "_yw5_rtf.dbg"
            cFile.SaveTextFile(outfile, content, False)
            cFile.SaveTextFile(rtffile, sbRTFFiles.ToString, False)
            cLog.AddAction("Created debug files " & outfile & " and " & rtffile, "", "")
            zipfile = cFile.FileWithoutExt(outfile) & ".zip"
            ' BackupThisFile is used here to add a file to the zip. Only the first call's result
            ' is checked. On success each .dbg file is erased after it is added. On failure both
            ' .dbg files stay on disk and the user is told the path of the first one.
            If cProject.BackupThisFile(outfile, zipfile) Then
                cFile.EraseFile(outfile)
                cLog.AddAction("Zipped debug file to " & zipfile, "", "")
                cProject.BackupThisFile(rtffile, zipfile)
                cFile.EraseFile(rtffile)
                cLog.AddAction("Added files list", "", "")
                cProject.BackupThisFile(cSettings.CurrentSettingsFile, zipfile)
                cLog.AddAction("Added yWriter6.ini", "", "")
                cProject.BackupThisFile(SERVERS_FILE, zipfile)
                cProject.BackupThisFile(GLOBALS_FILE, zipfile)
                cProject.BackupThisFile(cLog.CurrentLogFilename, zipfile)
                cLang.TransMsgBox("Your debug info has been stored in @1@ Note - all descriptions and notes have been removed from the debug file, and no scene content has been included.", MsgBoxStyle.OkOnly, "", zipfile & vbCrLf)
            Else
                cLang.TransMsgBox("Unable to zip the debug file. However, you can still zip and send @1@ manually.", MsgBoxStyle.OkOnly, "", outfile)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Private Sub mnuEditSelectedScene_Click()

        EditSelectedScene()
    End Sub

    ''' <summary>
    ''' A Yes answer also saves scene summaries. The exporter is always called with False as its
    ''' second argument.
    ''' </summary>
    Public Sub mnuExportToRTF_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExportToRTF.Click
        Dim sums As Boolean

        If cLang.TransMsgBox("Save summaries to file as well?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            sums = True
        Else
            sums = False
        End If
        Dim cRTF As New clsExportToRTF

        cRTF.ExportToRTF(cProject, False, sums)

    End Sub


    ''' <summary>
    ''' Opens the program's discussion group page through cWWW.
    ''' </summary>
    Public Sub mnuGoogleGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGoogleGroup.Click
        cWWW.WebSiteVisit("http://groups.google.com/group/ywriter")
    End Sub

    Public Sub mnuImportSceneFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportSceneFile.Click
        ImportSceneFileToProject(False)
    End Sub
    ''' <summary>
    ''' After confirmation, the current project must close successfully or the import is abandoned.
    ''' On success, the editor font name and size from settings, defaulting to Segoe UI at 10, are
    ''' applied to every imported scene. On failure, the project is closed again.
    ''' </summary>
    Private Sub ImportSceneFileToProject(ByVal V6File As Boolean)
        Try
            If SaveAndContinue("Importing an outline will save the current project and create a new one. Are you sure?") Then
                If Not CloseProject() Then Exit Sub
                If ImportOutlineToScenes(cProject, V6File) Then
                    Dim fnt As String
                    Dim siz As Single
                    fnt = cSettings.sGet("EditorFontName", "Segoe UI")
                    siz = cSettings.sGet("EditorFontSize", 10.0F)
                    SetFontAcrossAllScenes(fnt, siz)
                Else
                    CloseProject()
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Uses On Error GoTo with Resume Next, so each failing statement is logged and execution
    ''' carries on at the next one. For example, a failed Rename still leads to the confirmation
    ''' message. The update timer is disabled before anything else runs.
    ''' </summary>
    Public Sub mnuImportyWriter3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportyWriter3.Click
		
		On Error GoTo ErrorHandler
        TimerUpdate.Enabled = False

        If SaveAndContinue("Are you sure you want to import a yWriter3 project? (If you proceed, your current project will be saved first.)") Then


            ' An empty file name means the user cancelled the dialog. Nothing is imported, but
            ' UpdateRecent still runs.
            Dim strFilename As String = cFileSel.GetFile(cSpecialFolders.MyDocsFolder, "Project.yw3", "Select the YW3 project you want to import", "*.yw3")
            Dim c As New yW5Lib.clsImportYW3
            If strFilename <> "" Then
                CloseExternalWindows()
                If Not CloseProject() Then Exit Sub
                ' After a successful import and save, any old .bak file is erased first. Rename
                ' throws when its target already exists, so the file could not otherwise be
                ' renamed to .bak.
                If c.ImportYW3(cProject, strFilename) Then
                    SaveProject(True)
                    cFile.EraseFile(strFilename & ".bak")
                    Rename(strFilename, strFilename & ".bak")
                    ' @1@ is filled with a line break and @2@ with the project's file name, taken
                    ' from the string array.
                    cLang.TransMsgBox("READ THIS CAREFULLY!@1@Your yWriter 3 project has been converted to yWriter 5. Your old project file has been renamed to @2@.bak@1@If you want to revert to yWriter 3, make a copy of the entire project folder and rename @2@.bak to @2@", MsgBoxStyle.OkOnly, "", New String() {vbCrLf, cFile.FileOnly(strFilename)})
                End If
            End If
            UpdateRecent()
        End If
        Exit Sub
ErrorHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
	End Sub
	
	Public Sub mnuImportyWriter4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportyWriter4.Click


        Try


            If SaveAndContinue("Are you sure you want to import a yWriter4 project? (If you proceed, your current project will be saved first.)") Then


                ' The file dialog accepts both .yw4 and .ywc4 files.
                Dim strFilename As String = cFileSel.GetFile(cSpecialFolders.MyDocsFolder, "Project.yw4", "Select the YW4 project you want to import", "*.yw4;*.ywc4")

                If strFilename <> "" Then
                    Dim cYW4 As New yW5Lib.clsImportYW4
                    ' The current project is closed before the yW4 import runs. External windows
                    ' are closed and the project saved only when ImportYW4 reports success.
                    ' UpdateRecent runs whether or not a file was chosen.
                    If Not CloseProject() Then Exit Sub
                    If cYW4.ImportYW4(cProject, strFilename) Then
                        CloseExternalWindows()
                        SaveProject(True)
                    End If
                End If
                UpdateRecent()

            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub mnuRemoveScene_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRemoveScene.Click, ctxRemoveSelected.Click
        RemoveScene(False)
    End Sub
    ''' <summary>
    ''' With no chapter selected, this returns silently. With no scene selected, it shows a message.
    ''' After confirmation, every selected list item is removed from the currently selected chapter,
    ''' so the selected scenes are taken to belong to that chapter.
    ''' </summary>
    Private Sub RemoveScene(ByVal Delete As Boolean)

        Try
            Dim ChapID As Integer = SelectedChapterID


            If ChapID = 0 Then
                Exit Sub
            End If

            Dim sceneid As Integer = mvarSelectedSceneID


            If sceneid = 0 Then
                cLang.TransMsgBox("Select a scene first")
                Exit Sub
            End If

            If cLang.TransMsgBox("Remove selected scene(s) from your project?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If


            Dim SceneList As New Collection

            ' Loops over a snapshot array of the list items. The list entries themselves are
            ' removed only after the loop, by key.
            For Each lvi As ListViewItem In ListScenes.Items.Cast(Of ListViewItem).ToArray
                If lvi.Selected Then
                    sceneid = CInt(lvi.Tag)
                    cLog.AddAction("Removed scene " & cProject.SceneByID(sceneid).RTFFilename, "", "")
                    Dim Scene As clsScene = cProject.SceneByID(sceneid)
                    Dim ColabText As String = cProject.Collab
                    cProject.ChapterByID(ChapID).RemoveSceneByID(sceneid)
                    ' The scene's file on disk is erased only when Delete is True and the project
                    ' is not a V6 file. This happens before the scene is removed from the project.
                    ' The menu handler passes False, so for it the file always stays.
                    If Not cProject.V6File Then
                        If Delete Then
                            cProject.SceneByID(sceneid).EraseSceneFileV5()
                        End If
                    End If
                    cProject.RemoveSceneByID(sceneid)
                    SceneList.Add(sceneid)
                End If
            Next
            ' The chapter is saved once, after all of its selected scenes have been taken out.
            cProject.ChapterByID(ChapID).Save()

            ' List item keys are the scene IDs as strings, so each removed ID locates its row.
            For Each sceneid In SceneList
                ListScenes.Items.RemoveByKey(CStr(sceneid))
            Next

            ' If any rows remain, the first one is focused, selected, scrolled into view and
            ' displayed. The progress display is refreshed and the project quick-saved either way.
            If ListScenes.Items.Count > 0 Then
                ListScenes.FocusedItem = ListScenes.Items(0)
                ListScenes.FocusedItem.Selected = True
                ListScenes.FocusedItem.EnsureVisible()
                DisplaySelectedScene()
            End If

            DisplayProgressive(True)
            cProject.QuickSave()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Public Sub mnuEditChapter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditChapter.Click, ctxChapEdit.Click
        EditSelectedChapter()
    End Sub
    Public Sub mnuFullSynopsis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintFullSynopsis.Click

        Try
            Dim cPFS As New clsPrintFullSynopsis
            ' The progress handler is attached only for the duration of the synopsis print call.
            AddHandler cPFS.PrintProgress, AddressOf PrintProgress
            cPFS.PrintFullSynopsis(cProject)
            RemoveHandler cPFS.PrintProgress, AddressOf PrintProgress
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Public Sub mnuExportNano_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExportNano.Click
        ExportNano(cProject)
    End Sub
    Public Sub mnuImportProject_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportProject.Click
        ImportWork(False)
    End Sub
    ''' <summary>
    ''' Follows the same steps as the outline import. On success it also closes external windows and
    ''' copies each scene's first line into its title for every scene (eCopyWhat.eAll).
    ''' </summary>
    Private Sub ImportWork(ByVal V6 As Boolean)
        Try
            Dim c As New clsImportWorkInProgress
            If SaveAndContinue("Importing a work in progress will save the current project and create a new one. Are you sure?") Then
                If Not CloseProject() Then Exit Sub
                If c.ImportWorkInProgress(cProject, V6) Then
                    CloseExternalWindows()
                    Dim fnt As String
                    Dim siz As Single
                    fnt = cSettings.sGet("EditorFontName", "Segoe UI")
                    siz = cSettings.sGet("EditorFontSize", 10.0F)
                    SetFontAcrossAllScenes(fnt, siz)
                    CopyFirstLineToTitles(eCopyWhat.eAll)
                Else
                    CloseProject()
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Public Sub mnuEditChar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditChar.Click
        AddEditChars(cProject, True)
    End Sub


    Public Sub mnuEditScene_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditScene.Click, ctxEditSelected.Click
        EditCurrentScene()
    End Sub
    ''' <summary>
    ''' Uses the focused item rather than the selection. Nothing happens when no item has focus.
    ''' </summary>
    Private Sub EditCurrentScene()
        If ListScenes.FocusedItem IsNot Nothing Then
            EditScene(cProject, CInt(ListScenes.FocusedItem.Tag), 0)
        End If
    End Sub


    Public Sub mnuExportDesc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExportDesc.Click
        ExportDescriptionsByChapter(cProject)
    End Sub
    Public Sub mnuExportHTML_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExportHTML.Click
        Dim c As New clsExportToHTML
        c.ExportToHTML(cProject)
    End Sub
    Public Sub mnuExportOutline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExportOutline.Click

        ExportOutline(cProject)

    End Sub
    Public Sub mnuExportTimeline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExportTimeline.Click
        ExportTimeline(cProject)
    End Sub

    ''' <summary>
    ''' Adds a chapter, quick-saves, opens that chapter's editor and then saves the project. Resume
    ''' Next logs a failing step and carries on with the next one. If AddNewChapter failed, newCID
    ''' would stay 0 and be passed to EditChapter.
    ''' </summary>
    Public Sub mnuFileNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuChapterNew.Click, ctxChapNew.Click
        On Error GoTo ErrorHandler
        Dim newCID As Integer

        newCID = cProject.AddNewChapter

        cProject.QuickSave()
        EditChapter(cProject, newCID, 0)
        SaveProject(False)
        Exit Sub
ErrorHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Public Sub mnuFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFind.Click
        ShowFind()
    End Sub
    ''' <summary>
    ''' Each canned search resets SearchLoc to 0 so FindNext starts from the beginning. Each sets a
    ''' fixed case-sensitive phrase. Here ". As " finds only sentences that begin with "As" after a
    ''' full stop and a space.
    ''' </summary>
    Public Sub mnuFindAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindAs.Click
        SearchLoc = 0
        CaseSensitive = True
        SearchString = ". As "
        FindNext()
    End Sub
	
	''' <summary>
	''' The trailing space means a word such as "running" followed by a comma or full stop is not
	''' matched.
	''' </summary>
	Public Sub mnuFindIng_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindIng.Click
        SearchLoc = 0
        SearchString = "ing "
        CaseSensitive = True
        FindNext()
	End Sub
	
	''' <summary>
	''' With no surrounding spaces, "looked" also matches inside longer words such as "overlooked".
	''' </summary>
	Public Sub mnuFindLooked_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindLooked.Click
        SearchLoc = 0
        SearchString = "looked"
        CaseSensitive = True
        FindNext()
	End Sub
	
	''' <summary>
	''' "ly " matches any word ending in "ly" that is followed by a space, including words that are
	''' not adverbs.
	''' </summary>
	Public Sub mnuFindLy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindLy.Click
        SearchLoc = 0
        SearchString = "ly "
        CaseSensitive = True
        FindNext()
	End Sub
	
    ''' <summary>
    ''' Searches backwards using whatever search state the last find left behind.
    ''' </summary>
    Public Sub mnuFindPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindPrev.Click
        FindPrevious()
    End Sub
	
	''' <summary>
	''' Because the search is case-sensitive, only the capitalised form "Suddenly" is found.
	''' </summary>
	Public Sub mnuFindSuddenly_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindSuddenly.Click
        SearchLoc = 0
        SearchString = "Suddenly"
        CaseSensitive = True
        FindNext()
	End Sub
	
	''' <summary>
	''' The spaces on both sides restrict this to "then" as a separate lower-case word inside a
	''' line.
	''' </summary>
	Public Sub mnuFindThen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindThen.Click
        SearchLoc = 0
        SearchString = " then "
        CaseSensitive = True
        FindNext()
	End Sub
	
	''' <summary>
	''' The lower-case, case-sensitive search misses "Muttered" at the start of a sentence.
	''' </summary>
	Public Sub mnuFindMuttered_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindMuttered.Click
        SearchLoc = 0
        SearchString = "muttered"
        CaseSensitive = True
        FindNext()
	End Sub
	
	''' <summary>
	''' The leading space excludes words such as "returned". The next search, for " glanced", uses
	''' the same leading space.
	''' </summary>
	Public Sub mnuFindTurned_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindTurned.Click
        SearchLoc = 0
        SearchString = " turned"
        CaseSensitive = True
        FindNext()
	End Sub
	
	Public Sub mnuFindGlanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindGlanced.Click
        SearchLoc = 0
        SearchString = " glanced"
        CaseSensitive = True
        FindNext()
	End Sub


    ''' <summary>
    ''' The clicked menu item's text is taken as the font name. An item starting with "Windows
    ''' Default" stores the default UI font name instead. SetFormFont receives the menu text itself,
    ''' together with the stored UI font size, and the tick mark is then moved to the current font.
    ''' </summary>
    Public Sub mnuFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            Dim s As String = CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Text

            If s.StartsWith("Windows Default") Then
                cSettings.sSet("FormFont", DefaultUIFont.Name)
            Else
                cSettings.sSet("FormFont", s)
            End If

            cFormFont.SetFormFont(Me, s, cSettings.sGet("UIFontSize", DefaultUIFont.Size))

            cFormFont.TickCurrentFont(mnuUIFont)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Runs global replace as a modal dialog, then redisplays the selected scene so any replaced
    ''' text shows.
    ''' </summary>
    Public Sub mnuGlobalReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGlobalReplace.Click
        Try
            Dim gr As New frmGlobalReplace(cProject)
            gr.ShowDialog()
            DisplaySelectedScene()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


End Class
