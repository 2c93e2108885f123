' Builds the main form's handlers for chapter and scene export, printing, the load splash, backup
' restore, bulk scene edits, editor tiling and scene merging, all working on the shared cProject.
' The RTF chapter export assembles a manuscript in a hidden RichTextBox. The chapter export writes
' scenes wrapped in [ChID:]/[ScID:] markers. The splash is shown by CreateProjectSplash, which
' subscribes to cProject's Progress and HideSplash events, and HideProjectSplash, which
' unsubscribes them. These two need to run as a pair. Several handlers set or clear the
' SuppressUpdate flag around list selection and list refilling.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.DatePicker
Imports Lorbeto
Imports SJSpell
Imports SJSpeech
Imports BelroZa
Imports BelroZa.XMLClasses
Imports SJZip
Imports FTPUpload
Imports yW5Lib
Imports yW2Lib
Imports System.Xml
Imports SJVars.clsShared

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Scene Editing"

    ''' <summary>
    ''' Exports the selected chapters into a single manuscript RTF file: a centred bold title for
    ''' each chapter, then its scenes with "* * *" separators, and a page break before every chapter
    ''' after the first.
    ''' </summary>
    Private Sub ToRTFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToRTFToolStripMenuItem.Click
        If ListChapters.SelectedItems.Count = 0 Then
            MsgBox("Please select one or more chapters first")
            Exit Sub
        End If
        Dim SceneItem As ListViewItem
        Dim o_Scene As clsScene
        Dim rtfChapter As New RichTextBox
        Dim rtfTitle As New RichTextBox
        Dim Chapter As clsChapter
        ' The editor font settings are used for all titles and separators, and titles get 2 points
        ' extra, so a 10 pt setting gives 12 pt bold titles.
        Dim sFont As String = cSettings.sGet("EditorFontName", "Segoe UI")
        Dim sPoint As Single = cSettings.sGet("EditorFontSize", 10.0F)
        Dim sFilename As String = "ExportedChapters.rtf"
        ' A single selection suggests the chapter title as the file name, for example "Chapter
        ' 1.rtf". If stripping invalid characters leaves an empty title, the name would be ".rtf",
        ' so the generic default is used instead.
        If ListChapters.SelectedItems.Count = 1 Then
            sFilename = cFile.StripBadFileChar(ListChapters.SelectedItems.Item(0).Text) & ".rtf"
            If sFilename = ".rtf" Then sFilename = "ExportedChapters.rtf"
        End If
        Dim ExportFilename As String = cFileSel.GetOutputFilename("Specify your chapter file", cProject.ProjectPath, sFilename, "*.rtf", Not cSettings.sGet("OverwriteExport", False))
        Dim ChapterCount As Integer = 0
        Dim SceneCount As Integer = 0
        ' An empty name means the file dialog was cancelled, and nothing is built or written.
        If ExportFilename <> "" Then ' cancel if required
            Try
                For Each SceneItem In ListChapters.SelectedItems
                    'If so, find the chapter and its scenes...
                    Chapter = cProject.ChapterByID(SceneItem.Tag)
                    ' Only used chapters of the normal type are exported. Notes and other chapter
                    ' types, and chapters marked unused, are skipped and do not advance
                    ' ChapterCount.
                    If (Chapter.Unused = False And Chapter.Type = ChapterTypes.ChapterNormal) Then
                        'Write its title & chapter number to the chapter...
                        ChapterCount += 1
                        SceneCount = 0
                        ' rtfTitle is reused as a scratch box: its text is replaced, formatted,
                        ' and then its RTF is pasted into rtfChapter.
                        rtfTitle.Text = vbCrLf & vbCrLf & vbCrLf & Chapter.Title & vbCrLf & vbCrLf
                        ' The page break is inserted at the start of the title for every exported
                        ' chapter except the first, so each later chapter begins on a new page.
                        If ChapterCount > 1 Then
                            rtfTitle.Select(0, 0)
                            rtfTitle.SelectedRtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang3081\uc1 \pard \page \widowctrl \par }"
                        End If
                        rtfTitle.SelectAll()
                        rtfTitle.SelectionAlignment = HorizontalAlignment.Center
                        rtfTitle.SelectionFont = New Font(sFont, sPoint + 2, FontStyle.Bold)
                        ' Placing a zero-length selection one character before the end inserts the
                        ' new RTF ahead of the box's final character. While the box is still
                        ' empty, the selection stays at position 0.
                        If rtfChapter.TextLength > 0 Then rtfChapter.Select(rtfChapter.TextLength - 1, 0)
                        rtfChapter.SelectedRtf = rtfTitle.Rtf
                        'Now write out the scenes...
                        For intScene As Integer = 1 To Chapter.SceneCount
                            o_Scene = cProject.SceneByID(Chapter.SceneIDByIndex(intScene))
                            ' A scene is exported if it has no export conditions, or if its
                            ' conditions include RTF export, and only when it is not marked
                            ' unused.
                            If (o_Scene.ExportCondSpecific = False Or o_Scene.ExportWhenRTF) AndAlso Not o_Scene.Unused Then
                                rtfChapter.Select(rtfChapter.TextLength - 1, 0)
                                ' SceneCount restarts for each chapter. The "* * *" separator
                                ' is therefore left out before each chapter's first exported scene
                                ' and before scenes flagged to append to the previous one.
                                If SceneCount >= 1 AndAlso o_Scene.AppendToPrevious = False Then
                                    rtfTitle.Text = vbCrLf & "* * *" & vbCrLf & vbCrLf
                                    rtfTitle.SelectAll()
                                    rtfTitle.SelectionAlignment = HorizontalAlignment.Center
                                    rtfTitle.SelectionFont = New Font(sFont, sPoint)
                                    rtfChapter.SelectedRtf = rtfTitle.Rtf
                                End If
                                Dim strRTF As String
                                ' Scene RTF is first passed through variable parsing for the RTF
                                ' export type and then through paragraph reformatting before it is
                                ' inserted.
                                strRTF = RTFWithParsedVars(cProject, o_Scene, eFinalExportType.Rtf)
                                ReformatRTFPara(strRTF)
                                rtfChapter.SelectedRtf = strRTF
                                SceneCount += 1
                            End If
                        Next
                    End If
                Next
                ' The file is written only if some text was produced, and Explorer then opens its
                ' folder. An exception anywhere in the loop is logged, and no file is written.
                If rtfChapter.TextLength > 0 Then
                    cFile.WriteTextFile(ExportFilename, rtfChapter.Rtf, False)
                    cFile.RunFile(cFile.PathOnly(ExportFilename))
                End If
            Catch expError As Exception
                cLog.AddAction(expError, MethodInfo.GetCurrentMethod)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Handles the form's keyboard shortcuts. Shift with Up or Down clears SuppressUpdate once a
    ''' keyboard range selection ends.
    ''' </summary>
    Private Sub frmMain_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            If e.Shift Then
                SuppressUpdate = False
            End If
        End If
        ' The live keyboard state is read here, so Ctrl+Shift must still be held when the key is
        ' released. X runs the LaTeX export, E edits the current scene, S saves when the project
        ' is not blank, and B runs a complete backup.
        If My.Computer.Keyboard.ShiftKeyDown And My.Computer.Keyboard.CtrlKeyDown Then
            If e.KeyCode = Keys.X Then
                e.Handled = True
                Dim HR As New clsExportRTFToLaTeX
                HR.Export(cProject, False)
                Exit Sub
            ElseIf e.KeyCode = Keys.E Then
                e.Handled = True
                EditCurrentScene()
                Exit Sub
            ElseIf e.KeyCode = Keys.S Then
                e.Handled = True
                If cProject.NotBlank Then SaveProject(True)
                Exit Sub
            ElseIf e.KeyCode = Keys.B Then
                e.Handled = True
                DoCompleteBackup()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' A left click with Shift or Ctrl held is a multi-selection gesture, and SuppressUpdate is
    ''' cleared when the mouse is released.
    ''' </summary>
    Private Sub ListScenes_MouseUp(sender As Object, e As MouseEventArgs) Handles ListScenes.MouseUp
        If e.Button = MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Or (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                SuppressUpdate = False
            End If
        End If
    End Sub

#End Region

#Region "Printing and export"
    Private Sub PrintsScenesPerTagToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintsScenesPerTagToolStripMenuItem.Click
        Dim SPT As New clsPrintScenesPerTag
        SPT.PrintScenesPerTag(cProject)
    End Sub

    Private Sub PrintCharactersPerTagToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintCharactersPerTagToolStripMenuItem.Click
        Dim SPT As New clsPrintCharPerTag
        SPT.PrintCharPerTag(cProject)
    End Sub

    Private Sub PrintLocationsPerTagToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintLocationsPerTagToolStripMenuItem.Click
        Dim LPT As New clsPrintLocPerTag
        LPT.PrintLocPerTag(cProject)
    End Sub

    Private Sub PrintItemsPerTagToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintItemsPerTagToolStripMenuItem.Click
        Dim IPT As New clsPrintItemPerTag
        IPT.PrintItemPerTag(cProject)
    End Sub

    ''' <summary>
    ''' Shows a status message. DoEvents lets the label repaint while a long print loop keeps the UI
    ''' thread busy.
    ''' </summary>
    Private Sub PrintProgress(ByVal ProgressString As String)
        tssPrintProgress.Text = ProgressString
        DoEvents()
    End Sub

    ''' <summary>
    ''' Exceptions from setting the progress bar are ignored, for example a Count outside 0..Max.
    ''' The status text is still updated afterwards.
    ''' </summary>
    Private Sub PrintProgress(ByVal ProgressString As String, Count As Integer, Max As Integer)
        Try
            tssProgress.Minimum = 0
            tssProgress.Maximum = Max
            tssProgress.Value = Count
            tssProgress.Visible = True
        Catch ex As Exception
        End Try
        tssPrintProgress.Text = ProgressString
        DoEvents()
    End Sub

#End Region


#Region "Splash"
    ''' <summary>
    ''' Receives cProject's Progress event while a project loads. Any error from updating the splash
    ''' is swallowed so that loading continues.
    ''' </summary>
    Private Sub ProjectProgress(ByVal ProgressString As String)
        Try
            Splash.UpdateSplash(ProgressString)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One splash instance is created once and reused on later loads. Each call adds both handlers
    ''' again, so HideProjectSplash must run before the next call. Otherwise every progress message
    ''' would reach the splash more than once.
    ''' </summary>
    Private Sub CreateProjectSplash()
        Try
            If Splash Is Nothing Then
                Splash = New Lorbeto.frmSplash(My.Resources.yWriter6SplashNew)
            End If
            Splash.Show()
            DoEventsForced()
            AddHandler cProject.Progress, AddressOf ProjectProgress
            AddHandler cProject.HideSplash, AddressOf HideProjectSplash
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Raised through cProject's HideSplash event. It detaches both handlers before hiding, so
    ''' later project events no longer reach the splash.
    ''' </summary>
    Private Sub HideProjectSplash()
        Try
            RemoveHandler cProject.Progress, AddressOf ProjectProgress
            RemoveHandler cProject.HideSplash, AddressOf HideProjectSplash
            Splash.Hide()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

    Private Sub mnuUIFont_Click(sender As Object, e As EventArgs) Handles mnuUIFont.Click

    End Sub

    Private Sub BackupToFTPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackupToFTPToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Lists only the complete backups in the project's autobackup folder and subfolders, then
    ''' extracts the one the user picks into a folder that holds no project.
    ''' </summary>
    Private Sub RestoreAutobackupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreAutobackupToolStripMenuItem.Click
        Dim BackupFiles As New Collection
        cFile.FillFilesRecursed(cProject.AutobackupsFolder, "*.zip", BackupFiles)

        'Now remove all the x of x backups and the snapshots...
        Dim CommFiles As New Collection
        ' Files are kept if their name starts with "Full Backup of" or their name without
        ' extension ends in "_complete". For example, "Novel_complete.zip" is listed, and other
        ' zips such as per-scene saves are skipped.
        For Each strBackup As String In BackupFiles
            If cFile.FileOnly(strBackup).StartsWith("Full Backup of") Then
                'This is a complete backup
                CommFiles.Add(Path.Combine(cProject.AutobackupsFolder, strBackup))
            ElseIf cFile.FileWithoutExt(strBackup).EndsWith("_complete") Then
                'It's a complete auto-backup
                CommFiles.Add(Path.Combine(cProject.AutobackupsFolder, strBackup))
            End If
        Next

        If CommFiles.Count = 0 Then
            MsgBox("There are no complete autobackups for this project. You should check Tools - Backups - View Autobackups to see whether any individual scenes have been saved out.")
            Exit Sub
        End If

        Dim F As New frmRestoreAutobackup
        For Each strComplete As String In CommFiles
            F.listAB.Items.Add(strComplete)
        Next
        ' The first complete backup is preselected, so the list always has a selection when the
        ' dialog opens.
        F.listAB.SelectedIndex = 0
        F.ShowDialog()
        If F.Cancelled = True Then Exit Sub

        If Not F.listAB.SelectedItem Is Nothing Then
            Dim strFile As String = F.listAB.SelectedItem
            'now ask for a path to a new location...
            Dim strNew As String
            Dim blnOK As Boolean
            ' The folder prompt repeats until the chosen folder has no .yw5 or .yw6 file.
            ' Cancelling the prompt, which returns an empty path, leaves the method.
            Do
                blnOK = True
                strNew = cFileSel.GetPath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Create a folder to hold this project", True)
                If strNew = "" Then Exit Sub
                If cFile.FileExists(Path.Combine(strNew, "*.yw5")) = True Or cFile.FileExists(Path.Combine(strNew, "*.yw6")) Then
                    blnOK = False
                    MsgBox("You must pick an empty folder - or at the very least, one which does not already contain a yWriter project")
                End If
            Loop Until blnOK = True
            'ok, so we have somewhere to extract it...
            cSubs.BusyMouse()
            Dim z As New clsUnZip(strFile)
            ' On success, the new folder is opened. On failure, the folder containing the zip is
            ' opened so the user can extract it by hand.
            If z.UnPackAll(strNew) = True Then
                'we extracted it....
                cSubs.NormalMouse()
                MsgBox("Your project has been extracted to " & strNew)
                cFile.RunFile(cFile.PathOnly(strNew), cFile.PathOnly(strNew))
            Else
                cSubs.NormalMouse()
                MsgBox("There was an error extracting the project. You might like to try extracting the file manually.")
                cFile.RunFile(cFile.PathOnly(strFile), cFile.PathOnly(strFile))
            End If
        End If
    End Sub

    Private Sub RemoveFormattingFromAllScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveFormattingFromAllScenesToolStripMenuItem.Click
        ' Runs only when no editor windows are open, as checked by EditorWindowsOpenWarning, and
        ' after the user confirms.
        If EditorWindowsOpenWarning() = False Then
            If MsgBox( _
                "WARNING!" & vbCrLf & _
                "This will remove font style, size, bold, italics, underline and everything other type of formatting from every scene in your project, just leaving the text in your chosen font. Are you sure?", _
                MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ResetFormattingAcrossAllScenes()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every scene's RTF from its plain text in the editor font and saves each scene,
    ''' which discards all other formatting.
    ''' </summary>
    Private Sub ResetFormattingAcrossAllScenes()
        ' With On Error and Resume Next, a failure is logged and execution continues with the next
        ' statement, so one bad scene does not stop the remaining ones.
        On Error GoTo L0
        Dim sFont As String = cSettings.sGet("EditorFontName", "Segoe UI")
        Dim sPoint As Single = cSettings.sGet("EditorFontSize", 10.0F)
        Dim rtf As New RichTextBox
        cSubs.BusyMouse()
        For Each o_Scene As clsScene In cProject.Scenes
            ' The box is cleared and its font is set before the text is assigned, so the new text
            ' takes the editor font and none of the previous scene's formatting.
            rtf.Clear()
            rtf.Font = New Font(sFont, sPoint)
            rtf.Text = o_Scene.ConvertedToPlainText
            o_Scene.TextRTF = rtf.Rtf
            o_Scene.Save()
        Next
        cSubs.NormalMouse()
        Exit Sub

L0:     cLog.AddAction(Err, MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub PrintSceneListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintSceneListToolStripMenuItem.Click
        Try

            ' The print progress event is connected to PrintProgress only while the scene list
            ' prints, and it is removed once printing returns.
            Dim PSL As New clsPrintSceneList
            AddHandler PSL.PrintProgress, AddressOf PrintProgress
            PSL.PrintSceneList(cProject)
            RemoveHandler PSL.PrintProgress, AddressOf PrintProgress

        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub OpenProjectFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenProjectFolderToolStripMenuItem.Click
        cFile.RunFile(cProject.ProjectPath)
    End Sub

    ''' <summary>
    ''' Opens the daily word log for a non-empty project, then saves the project and refreshes the
    ''' progress display with whatever the dialog changed.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles tsmDailyLog.Click
        If cProject.IsEmpty = False Then
            Dim F As New frmWordLog
            F.DataToForm(cProject)
            F.ShowDialog()
            SaveProject(False)
            DisplayProgressive(True)
        End If
    End Sub

    Private Sub NewNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewNoteToolStripMenuItem.Click
        SetupNoteForNew()
    End Sub

    Private Sub mnuNull_Click(sender As Object, e As EventArgs) Handles mnuNull.Click

    End Sub

    Private Sub UseF3ToFindNext_Click(sender As Object, e As EventArgs) Handles UseF3ToFindNext.Click

    End Sub


    Private Sub _mnuUDW_0_Click(sender As Object, e As EventArgs) Handles _mnuUDW_0.Click

    End Sub

#Region "Help Files"
    Private Sub YWriterWikiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles YWriterWikiToolStripMenuItem.Click
        cWWW.WebSiteVisit("http://wiki.example/ywriter/")
    End Sub

#End Region


    ''' <summary>
    ''' SuppressUpdate is raised while the book list is refilled after the dialog closes, and it is
    ''' cleared afterwards.
    ''' </summary>
    Private Sub SetupBooksAndPartsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetupBooksAndPartsToolStripMenuItem.Click
        Dim F As New frmEditBooksParts(cProject)
        F.ShowDialog()
        SuppressUpdate = True
        FillBookList()
        SuppressUpdate = False
    End Sub

    Private Sub cmbBooks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBooks.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Arranges all open editors in a grid over the primary screen's working area, filling the grid
    ''' row by row from the top left.
    ''' </summary>
    Private Sub fEdit_TileWindows()
        Dim lngLeft As Integer = 0
        Dim lngTop As Integer = 0
        Dim lngFormCount As Integer = colEditors.Count
        Dim lngWidth As Integer
        Dim lngHeight As Integer
        Dim lngXCount As Integer
        Dim lngYCount As Integer
        Dim lngXNum As Integer
        Dim lngYNum As Integer
        Dim screenwidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
        Dim screenheight As Integer = Screen.PrimaryScreen.WorkingArea.Height

        lngYNum = 0
        lngXCount = 0
        lngYCount = 0
        lngXNum = 0

        ' A single editor gets the whole working area.
        If lngFormCount = 1 Then
            'if there's only one window open, let it take up the screen
            lngWidth = screenwidth
            lngHeight = screenheight
        Else
            ' The column count is the rounded square root of the editor count, and the rows are
            ' added until the grid holds every editor. For 5 editors, the square root is 2.236,
            ' which gives 2 columns. 5/2=2.5 rounds to 2 rows (round to even), and since 4<5 the
            ' rows rise to 3. On a 1920x1040 area, each tile is then 960x347.
            lngXCount = CInt(Math.Round(Math.Sqrt(lngFormCount)))
            If lngXCount = 0 Then lngXCount += 1
            lngYCount = CInt(Math.Round(lngFormCount / lngXCount))
            If lngXCount * lngYCount < lngFormCount Then lngYCount += 1
            lngWidth = screenwidth / lngXCount
            lngHeight = screenheight / lngYCount
        End If

        ' lngXNum wraps back to 1 and lngYNum advances when a row is full. With 2 columns, the
        ' third editor starts row 2 at left 0.
        lngYNum = 1
        For Each o_Edit As frmEditor In colEditors
            lngXNum += 1
            If lngXNum > lngXCount Then
                lngXNum = 1
                lngYNum += 1
            End If
            lngLeft = lngWidth * (lngXNum - 1)
            lngTop = lngHeight * (lngYNum - 1)
            o_Edit.TileWindow(lngLeft, lngTop, lngWidth, lngHeight)
        Next
    End Sub

    ''' <summary>
    ''' Returns every open editor from its tiled position.
    ''' </summary>
    Private Sub fEdit_UntileWindows()
        For Each F As frmEditor In colEditors
            F.UntileWindow()
        Next
    End Sub


#Region "Scene contents"

    Private Sub tsmItemReportsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles tsmItemReportsToolStripMenuItem.Click

    End Sub

#End Region

#Region "chapters"

    ''' <summary>
    ''' Renames the unlocked scenes of the selected chapter whose titles begin with "Scene " to
    ''' "Scene n", where n is the scene's position in the chapter. Other titles are left alone.
    ''' </summary>
    Private Sub RenumberScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenumberScenesToolStripMenuItem.Click
        Dim ChapID As Integer
        Dim SceneID As Integer
        Dim o_Scene As clsScene
        Dim blnWarnLocks As Boolean
        ChapID = SelectedChapterID()
        ' SelectedChapterID returns 0 or less when no chapter is selected.
        If ChapID <= 0 Then
            cLang.TransMsgBox("Select a chapter first")
            Exit Sub
        End If
        Dim Chapter As clsChapter = cProject.ChapterByID(ChapID)
        Try
            For intScene As Integer = 1 To Chapter.SceneCount
                SceneID = Chapter.SceneIDByIndex(intScene)
                o_Scene = cProject.SceneByID(SceneID)
                If Not o_Scene.Locked Then
                    If o_Scene.Title.StartsWith("Scene ") Then
                        ' The position counts every scene in the chapter, unused ones included.
                        ' For example, a third scene titled "Scene 7" becomes "Scene 3", while
                        ' "The Ambush" stays as it is.
                        o_Scene.Title = "Scene " & intScene
                        Try
                            ' The list item is looked up by the scene ID as its key. A missing
                            ' item only logs an error, and the rename still stands.
                            UpdateListItemFromScene(ListScenes.Items(CStr(SceneID)), SceneID)
                        Catch ex As Exception
                            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
                        End Try
                    End If
                Else
                    ' Locked scenes are skipped, and a single warning is shown after the loop.
                    blnWarnLocks = True
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
        If blnWarnLocks = True Then _
            MsgBox("One or more scenes could not be renumbered because they were open in the editor window")
    End Sub
#End Region

#Region "Merging chapters and scenes"

    ''' <summary>
    ''' Merges the selected scenes into the first one in list order. Characters, locations and items
    ''' are added, and notes, title, description, text, goal, conflict and outcome are appended from
    ''' each of the other scenes.
    ''' </summary>
    Private Sub CombineSelectedScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CombineSelectedScenesToolStripMenuItem.Click
        If MsgBox("This will combine the selected scenes, using the viewpoint from the first one " & _
                "and appending the title, descripion and content from the rest." & vbCrLf & _
                "Are you sure?", _
                MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        Dim colScenes As New Collection
        Dim intScene As Integer
        ' All IDs are gathered first. If any selected scene is locked, the merge stops before any
        ' scene is changed.
        For Each lviScene As ListViewItem In ListScenes.SelectedItems
            colScenes.Add(lviScene.Tag)
            If cProject.SceneByID(lviScene.Tag).Locked Then
                'prevent them trying to merge scenes they are currently editing
                MsgBox("Merge cancelled. One or more of the selected scenes is locked. Please close all editor windows before trying again.")
                Exit Sub
            End If
        Next

        Dim RTF As New clsRTF(cLog, cSettings)
        Dim x As Integer
        ' The Collection is 1-based, so item 1 is the scene that receives the others.
        intScene = colScenes(1)
        Dim o_MainScene As clsScene = cProject.SceneByID(intScene)
        Dim o_Scene As clsScene
        For x = 2 To colScenes.Count
            intScene = colScenes(x)
            o_Scene = cProject.SceneByID(intScene)
            'join the two scenes together
            'chars
            For y As Integer = 1 To o_Scene.CharCount
                o_MainScene.AddCharByID(o_Scene.CharID(y))
            Next
            'locs
            For y As Integer = 1 To o_Scene.LocationCount
                o_MainScene.AddLocationByID(o_Scene.LocationID(y))
            Next
            'items
            For y As Integer = 1 To o_Scene.ItemCount
                o_MainScene.AddItemByID(o_Scene.ItemID(y))
            Next
            'fields...
            o_MainScene.Notes &= vbCrLf & o_Scene.Notes
            ' The text fields are joined with a space or a line break. For example, the titles
            ' "Arrival" and "Storm" become "Arrival Storm".
            o_MainScene.Title &= " " & o_Scene.Title
            o_MainScene.DescText &= vbCrLf & o_Scene.DescText
            'text...
            RTF.SetRTF(o_MainScene.TextRTF)
            RTF.AppendPlainText(vbCrLf)
            RTF.AppendRTF(o_Scene.TextRTF)
            o_MainScene.TextRTF = RTF.GetRTF
            o_MainScene.Goal &= " " & o_Scene.Goal
            o_MainScene.Conflict &= " " & o_Scene.Conflict
            o_MainScene.Outcome &= " " & o_Scene.Outcome
        Next
        ' Only the main scene is saved. The merged source scenes stay in the project until the
        ' user removes them, as the final message says.
        o_MainScene.TriggerSaveEvent()
        cProject.QuickSave()
        MsgBox("Scenes merged. After confirming the changes are okay you need to remove the excess scenes.")

    End Sub


#End Region


#Region "Manual"
    Private Sub ManualGermanHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualGermanHTMLToolStripMenuItem.Click
        Try
            Dim HelpFile As String
            ' The German manual is expected as help\index_ger.htm under the application folder.
            HelpFile = Path.Combine(Lorbeto.App.Path, "help")
            HelpFile = Path.Combine(HelpFile, "index_ger.htm")
            ' A missing help file or any other error is only logged.
            cHelp.ShowHelp(HelpFile)
        Catch expError As Exception
            cLog.AddAction(expError, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Exports the selected chapters as tagged RTF. Each chapter is wrapped in [ChID:id] and
    ''' [/ChID], and each scene in [ScID:id] and [/ScID], with the scene's RTF in between.
    ''' </summary>
    Private Sub ExportChapterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportChapterToolStripMenuItem.Click
        If ListChapters.SelectedItems.Count = 0 Then
            MsgBox("Select one or more chapters first")
            Exit Sub
        End If

        Dim blnIncludeUnused As Boolean = False
        ' If the user answers Yes, unused chapters and scenes and notes chapters are exported too.
        ' Otherwise unused items and notes chapters are skipped.
        If MsgBox("Include unused scenes and chapters?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            blnIncludeUnused = True
        End If

        Dim lvi As ListViewItem
        Dim ChapterID As Integer
        Dim rtfExport As New RichTextBox
        Dim rtfOuterChapter As clsRTF
        Dim o_Chapter As clsChapter
        Dim o_Scene As clsScene
        Dim ExportedScenes As Integer = 0
        For Each lvi In ListChapters.SelectedItems
            ' A fresh clsRTF is created for each chapter, so every chapter's block starts empty
            ' even when the chapter is skipped.
            rtfOuterChapter = New clsRTF(cLog, cSettings)
            ChapterID = lvi.Tag
            o_Chapter = cProject.ChapterByID(ChapterID)
            If blnIncludeUnused Or (o_Chapter.Unused = False And o_Chapter.Type <> ChapterTypes.ChapterNotes) Then
                'Write its ID to the chapter...
                rtfOuterChapter.SetRTF("[ChID:" & o_Chapter.ID & "]")
                rtfOuterChapter.AppendPlainText(vbCrLf)
                'Now write out the scenes...
                For intScene As Integer = 1 To o_Chapter.SceneCount
                    o_Scene = cProject.SceneByID(o_Chapter.SceneIDByIndex(intScene))
                    If blnIncludeUnused = True Or o_Scene.Unused = False Then
                        'Start with the scene ID...
                        rtfOuterChapter.AppendPlainText("[ScID:" & o_Scene.ID & "]" & vbCrLf)
                        rtfOuterChapter.AppendRTF(o_Scene.TextRTF & vbCrLf)
                        rtfOuterChapter.AppendPlainText("[/ScID]" & vbCrLf)
                        ExportedScenes += 1
                    End If
                Next
                rtfOuterChapter.AppendPlainText("[/ChID]" & vbCrLf)
            End If
            'For every chapter...
            rtfExport.SelectedRtf = rtfOuterChapter.GetRTF
            rtfExport.Select(0, 0)
            rtfExport.SelectionStart = rtfExport.Rtf.Length
        Next
        Dim sFilename As String
        sFilename = cFileSel.GetOutputFilename("Specify your export file", cProject.ExportFolder, "Exported Chapters.rtf", "*.rtf", Not cSettings.sGet("OverwriteExport", False))
        If sFilename <> "" Then
            ' The whole RTF is written with WriteAsciiForced after the user names the file.
            ' Cancelling the dialog leaves nothing written, and the folder is opened only after a
            ' save.
            cFile.WriteAsciiForced(sFilename, rtfExport.Rtf)
            MsgBox("Exported " & ListChapters.SelectedItems.Count & " selected chapter(s) containing " & ExportedScenes & " scene(s).")
            cFile.RunFile(cFile.PathOnly(sFilename))
        End If
    End Sub

End Class
