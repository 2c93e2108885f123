' Runs the main window's startup and shutdown, the project-note editor, keyboard shortcuts for
' find and replace, and the refilling of the chapter and book lists. Load must first locate the
' data folder, then redirect the log, load settings, and only then apply language and fonts. After
' that it creates the project and loads the last one, and it enables TimerUpdate last. The search
' and replace keys share SearchString, SearchSceneID and SearchLoc with FindNext and FindPrevious.
' DisplayProject holds SuppressUpdate True while it refills every list.
Option Strict Off
Option Explicit On

Imports System.IO
Imports SJVars.clsShared

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Created in frmMain_Load. It stays Nothing if that constructor throws, because the exception
    ''' there is only logged.
    ''' </summary>
    Private WithEvents Find As Lorbeto.frmFind
    Private WithEvents ExternalSceneList As frmSceneList
    Private WithEvents Storyboard As frmStoryBoard

    ''' <summary>
    ''' Created near the end of frmMain_Load, after the last project and windows have been set up.
    ''' </summary>
    Private WithEvents Updater As Lorbeto.frmUpdater

    ''' <summary>
    ''' Discarding simply redisplays the selected note, so any unsaved editor text is overwritten.
    ''' </summary>
    Private Sub cmdDiscard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDiscardProjectNote.Click
        DisplaySelectedNote()
    End Sub

    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditProjectNote.Click
        SetupNoteForEdit()
    End Sub


    Sub cmdFindNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindNext.Click
        FindNext()
    End Sub

    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNewProjectNote.Click
        SetupNoteForNew()
    End Sub

    ''' <summary>
    ''' The editor's Tag holds the ID of the note being edited. A value of zero or less means the
    ''' text belongs to a note that does not exist yet.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveProjectNote.Click

        On Error GoTo cmdSave_Error

        ' A title made only of whitespace counts as empty and is rejected before any project state
        ' changes.
        If Trim(txtNoteTitle.Text) = "" Then
            cLang.TransMsgBox(My.Resources.strGiveNoteATitle)
            Exit Sub
        End If

        cmdSaveProjectNote.Enabled = False

        Dim cNote As yW5Lib.clsNote
        Dim Ndx As Integer

        ' Val turns an empty or non-numeric Tag into 0, so both are treated as new. For example,
        ' Tag "" gives 0 and adds a note, while Tag "7" updates note 7.
        If Val(txtNoteEditor.Tag) <= 0 Then
            cNote = New yW5Lib.clsNote
            cNote.DescText = txtNoteEditor.Text
            cNote.Title = txtNoteTitle.Text
            cProject.AddNote(cNote)
            ' The item's Name is the key that the lookups by CStr(cNote.ID) below rely on. Tag
            ' keeps the same ID as a string.
            With ListNotes.Items.Add(cNote.Title)
                .Tag = CStr(cNote.ID)
                .Name = cNote.ID
            End With
            ' Storing the new ID means a second Save on the same text updates this note instead of
            ' adding a duplicate.
            txtNoteEditor.Tag = cNote.ID
        Else
            cNote = cProject.NoteByID(CType(txtNoteEditor.Tag, Integer))
            cNote.DescText = txtNoteEditor.Text
            cNote.Title = txtNoteTitle.Text
            ListNotes.Items(CStr(cNote.ID)).Text = cNote.Title
        End If
        ListNotes.Enabled = True
        ' Clears every selection so that only the saved note ends up selected and displayed.
        For Ndx = 0 To ListNotes.Items.Count - 1
            ListNotes.Items(Ndx).Selected = False
        Next Ndx

        ListNotes.FocusedItem = ListNotes.Items(CStr(cNote.ID))
        ListNotes.FocusedItem.Selected = True
        DisplaySelectedNote()

        ' Each note save writes the whole project.
        SaveProject(False)
        Exit Sub
' Errors are logged and execution resumes at the next statement. One failing step therefore does
' not stop the later steps, including the project save.
cmdSave_Error:
        cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub frmMain_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error GoTo ErrorHandler

        ' Shift with Up or Down sets SuppressUpdate. Nothing in this handler clears it again.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Up Or eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            If eventArgs.Shift Then SuppressUpdate = True
        End If

        ' F3 moves forward through matches and Shift+F3 moves back. SuppressKeyPress stops the key
        ' from reaching the focused control.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 Then
            eventArgs.SuppressKeyPress = True
            If eventArgs.Shift Then
                FindPrevious()
            Else
                FindNext()
            End If
        End If

        ' F5 replaces the current match with ProblemWordReplacement. It needs both a prior search
        ' with a positive scene ID and a problem word search.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F5 Then
            eventArgs.SuppressKeyPress = True
            If SearchString = vbNullString Or SearchSceneID <= 0 Then
                cLang.TransMsgBox("Please perform a search first")
                Exit Sub
            End If
            If ProblemWordReplacement = vbNullString Then
                cLang.TransMsgBox("Please run a problem word search before pressing replace")
                Exit Sub
            End If

            ' Guards against a scene that was deleted after the search recorded its ID.
            If cProject.Scenes.Contains(SearchSceneID) Then
                Dim cSc As yW5Lib.clsScene = cProject.SceneByID(SearchSceneID)
                ' A locked scene is refused, so its text is not replaced here.
                If cSc.Locked Then
                    cLang.TransMsgBox("You must close the scene window first")
                    Exit Sub
                End If

                Dim cRTF As New Lorbeto.clsRTF(cLog, cSettings)

                cRTF.SetRTF(cSc.TextRTF)
                ' SearchLoc is passed less one, so a match recorded at position 10 is replaced at
                ' offset 9 in the RTF text.
                cRTF.ReplaceAt(SearchLoc - 1, SearchString, ProblemWordReplacement)
                cSc.TextRTF = cRTF.GetRTF
                ' Only non-V6 projects write the changed scene RTF to disk straight away, under
                ' the project path.
                If Not cProject.V6File Then
                    cSc.SaveRTFV5(cProject.ProjectPath)
                End If
                DisplaySelectedScene()
                ' Moving on to the next match lets repeated F5 presses step through the scene
                ' replacing each occurrence.
                FindNext()
            End If
        End If

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F Then
            If eventArgs.Control Then
                ShowFind()
            End If
        End If

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Sub SetupBasePath()
    End Sub

    ''' <summary>
    ''' Several later steps depend on earlier ones. The log file, the spell dictionary and the
    ''' settings paths all build on DATAPATH.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        cmbBooks.Visible = False
        tsbCollab.Visible = False
        TimerUpdate.Enabled = False
        ' The settings folder is found by looking for yWriter6.ini, and every data file path below
        ' is combined with DATAPATH.
        DATAPATH = (New Lorbeto.clsFindSettingsFolder(cLog)).FindSettingsFolder("yWriter6.ini", False)
        Try
            ' Failure to create the folder is ignored, and startup carries on.
            cFile.MkMissingDir(DATAPATH)
        Catch ex As Exception

        End Try
        ' Redirecting the log before the first LogEvent puts the startup entry in Log.txt inside
        ' the data folder.
        cLog.OverrideLogFilename(Path.Combine(DATAPATH, "Log.txt"))
        cLog.LogEvent(Lorbeto.App.Title & " " & cSubs.AppVersion() & " startup", True)

        Splash = New Lorbeto.frmSplash(My.Resources.yWriter6SplashNew)
        Splash.UpdateSplash("Starting Application")
        Splash.Show()
        ' Forces pending window messages to be processed so the splash appears before the slower
        ' setup steps.
        Lorbeto.cDelay.DoEventsForced()

        Try
            ' The versioned local app folder is erased on every start, and any failure is ignored.
            cFile.EraseFolder(cSpecialFolders.LocalAppFolderWithVersion, False)
        Catch ex As Exception

        End Try

        Try
            TabControlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Try
            ListScenes.SmallImageList = ImageList2
            ListChapters.SmallImageList = ImageList2
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' The single-file save and trigger-error menu items are visible only when running inside
        ' the IDE.
        If (cSubs.InIDE) Then
            mnuSaveToSingleFile.Visible = True
            TriggerErrorToolStripMenuItem.Visible = True
        Else
            mnuSaveToSingleFile.Visible = False
            TriggerErrorToolStripMenuItem.Visible = False
        End If

        Try
            cSpell.OverridePath(Path.Combine(DATAPATH, "Dict"))
        Catch ex As Exception

        End Try

        SETTINGS_FILE = Path.Combine(DATAPATH, "yWriter6.ini")
        GLOBALS_FILE = Path.Combine(DATAPATH, "GlobalVars.XML")
        SERVERS_FILE = Path.Combine(DATAPATH, "MailServers.xml")

        Try
            Find = New Lorbeto.frmFind(cLog, cLang)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


        Try
            cUploader = New FTPUpload.clsMain(DATAPATH)
            FillFTPDropDowns()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Splash.UpdateSplash("Setting Up")

        SetupStatusNames()

        ' The first-run hint appears only when no settings file exists and no command-line
        ' arguments were given. "@1@" in the text is passed together with vbNewLine to
        ' TransMsgBox.
        If Not cFile.FileExists(SETTINGS_FILE) Then
            If My.Application.CommandLineArgs.Count = 0 Then
                cLog.AddAction("Very first run of yWriter (no ini, no command line options.", "", "")
                cLang.TransMsgBox("You seem to be running yWriter for the first time.@1@@1@yWriter now has a 'Project Wizard' to help you get started:@1@Just click the Project menu, followed by 'New Project Wizard'", MsgBoxStyle.OkOnly, "", vbNewLine)
            End If
        End If

        cLog.AddAction("Settings file: " & SETTINGS_FILE, "", "")
        If cFile.FileExists(SETTINGS_FILE) Then
            cLog.AddAction("Size: " & cFile.FileSize(SETTINGS_FILE), "", "")
        Else
            cLog.AddAction("(not found)", "", "")
        End If
        'load  and populate settings for language and windows/menu positions

        cSettings.LoadSettings(SETTINGS_FILE)
        ' Language and font choices are read from the settings loaded just above, with English and
        ' the default UI font as fallbacks.
        Try
            cLang.SetLanguage(cSettings.sGet("LangID", "English"))
            cLang.FillLanguageMenu(mnuChooseLang)
            AttachLangMenus()
            ' Forms are translated only for a non-English language, so English leaves the designer
            ' text as it is.
            If cLang.CurrentLanguage <> "English" Then
                cLang.TranslateForm(Me)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            DefaultUIFont = cFormFont.DefaultUIFont
            cFormFont.FillFontMenu(mnuUIFont)
            cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))
            cFormFont.TickCurrentFont(mnuUIFont)
            AttachFontMenus()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Try
            tssVersion.Text = "v:" & cSubs.AppVersion
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Try
            ' The project object and its handlers exist before LoadLastProject runs below.
            ' Otherwise cProject would be Nothing there.
            cProject = New yW5Lib.clsProject()

            AddProjectHandlers()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Splash.UpdateSplash("Loading Dictionaries")

        Try
            ' Dictionaries load on a BackgroundWorker thread, while the last project is loaded on
            ' the UI thread.
            Dim BGSpell As New ComponentModel.BackgroundWorker
            AddHandler BGSpell.DoWork, AddressOf BGSpell_DoWork
            BGSpell.RunWorkerAsync()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


        LoadLastProject()

        SetupWindows()
        LoadUDW()

        UpdateRecent()
        Fonts = New frmPickFont("EditorFontName", "EditorFontSize")
        Updater = New Lorbeto.frmUpdater(cSettings, cLog, False)
        Splash.UpdateSplash("Startup Complete")
        Splash.DoHide()

        ' Registered is tested below only after CheckReg has run.
        CheckReg()


        cServers = New TaldeFen.clsServers(SERVERS_FILE)

        If Not cServers.LoadServers Then
            cLog.AddAction("Could not load SMTP server settings", "", "")
        End If


        ' Global variables are loaded, and their menus shown, only when Registered is True. A read
        ' or parse failure is logged.
        If Registered Then
            cLog.LogEvent("Registered to " & RegName, False)
            GlobalVariablesToolStripMenuItem.Visible = True
            ProjectVariablesToolStripMenuItem.Visible = True

            Try
                Dim cTmp As String = ""
                cFile.ReadTextAuto(GLOBALS_FILE, cTmp, False)
                cVarsGlobal.CreateFromXML(cTmp)
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If

        ' Only the presence of EnableCollab.ini matters. Its contents are never read.
        If cFile.FileExists(Path.Combine(DATAPATH, "EnableCollab.ini")) Then
            EnableCollab = True
        Else
            EnableCollab = False
        End If

        ' When a project is loaded and GenEbookAndQuit is set, an ebook is exported and the
        ' program ends without enabling TimerUpdate.
        If cProject.IsEmpty = False And GenEbookAndQuit = True Then
            Dim cTmpEbook As New clsExportToEbook
            cTmpEbook.ExportToEbook(cProject, False, False, False)
            EndProgram()
            Exit Sub
        End If

        ' The timer was disabled at the start of Load. It is enabled only here, so it cannot fire
        ' during startup.
        TimerUpdate.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and only writes results to the log. Exceptions are caught here,
    ''' because the handler has no caller to report them to.
    ''' </summary>
    Private Sub BGSpell_DoWork(ByVal Sender As Object, ByVal E As System.EventArgs)
        Try
            If cSpell.InitDict Then
                cLog.AddAction("One or more dictionaries found: spell check enabled", "", "")
            Else
                cLog.AddAction("No dictionaries found: spell check disabled", "", "")
                cLog.AddAction("(See the help file if you'd like to add a dictionary to yWriter)", "", "")
            End If
            cLog.AddAction("Dictionary folder: " & cSpell.DictionaryFolder, "", "")
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo ErrorHandler

        ' Closing is cancelled while the project is loading or saving, whatever the close reason.
        If cProject.Loading Or cProject.Saving Then
            cLog.AddAction("Cancelled main form close because project is still saving", "", "")
            eventArgs.Cancel = True
            Exit Sub
        End If

        ' A user close is always cancelled, and EndProgram carries out the shutdown instead. It is
        ' skipped when EditorWindowsOpenWarning returns True. Other close reasons pass through
        ' unchanged.
        If eventArgs.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            eventArgs.Cancel = True
            If EditorWindowsOpenWarning() Then Exit Sub
            EndProgram()
        End If

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub DisplayProject()
        On Error GoTo ErrorHandler

        ' Resume Next in the error handler lets execution reach the reset of SuppressUpdate at the
        ' end even if one fill step fails.
        SuppressUpdate = True
        If cProject.Collab = False Then
            tsbCollab.Visible = False
        Else
            tsbCollab.Visible = True
        End If
        FillChapterList()
        FillBookList()
        FillCharItemLocLists()

        FillSceneList(0)
        FillNoteList()

        FillLocCharItemListIfSelected()

        If ListScenes.FocusedItem IsNot Nothing Then
            ListScenes.FocusedItem.EnsureVisible()
        End If
        UpdateWindowTitle()
        SuppressUpdate = False

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Rebuilds the chapter list and keeps the previously focused chapter focused when it still
    ''' exists.
    ''' </summary>
    Private Sub FillChapterList()
        Dim ListFocused As Integer
        On Error GoTo ErrorHandler

        TotalWords = cProject.RecalcProgressive
        If ListChapters.FocusedItem Is Nothing Then
            ListFocused = 0
        Else
            ' The focused item's Tag is read as the chapter ID. It is 0 when nothing is focused.
            ListFocused = CInt(ListChapters.FocusedItem.Tag)
        End If
        txtChapterDesc.Text = ""
        ' BeginUpdate defers redrawing until EndUpdate below, so the list is painted once after
        ' the refill.
        ListChapters.BeginUpdate()
        ListChapters.Items.Clear()

        If cProject.ChapterCount = 0 Then
            ToolTip1.SetToolTip(ListChapters, "Use the Chapters menu to add one or more chapters." & vbNewLine & "If the menu is greyed out, you need to create a project.")
        Else
            ToolTip1.SetToolTip(ListChapters, "")
        End If

        For Each Chapter As yW5Lib.clsChapter In cProject.Chapters
            ' Each item is keyed by the chapter ID string, which makes the ContainsKey lookup
            ' below possible.
            Dim LI As ListViewItem = ListChapters.Items.Add(CStr(Chapter.ID), "", "")
            LI.Selected = False
            UpdateListItemFromChapter(LI, Chapter.ID)
        Next

        If ListChapters.Items.Count > 0 Then
            Dim lsitm As ListViewItem
            ' Example: if chapter 5 was focused and still exists, it is refocused and its
            ' description shown. If it was deleted, the first item is used.
            If ListChapters.Items.ContainsKey(CStr(ListFocused)) Then
                lsitm = ListChapters.Items(CStr(ListFocused))
                DisplayChapterDesc(ListFocused)
            Else
                lsitm = ListChapters.Items.Item(0)
                DisplayChapterDesc(CInt(lsitm.Tag))
            End If
            ListChapters.FocusedItem = lsitm
            lsitm.Selected = True
            lsitm.EnsureVisible()
        End If

        DisplayProgressive(False)
        ListChapters.EndUpdate()

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub FillBookList()
        ' A pseudo-book with ID 0 titled "All Books" goes first, so it sits at index 0, which is
        ' selected at the end.
        Dim cBook As New yW5Lib.clsBook

        cmbBooks.Items.Clear()
        cmbBooks.DisplayMember = "Title"
        'First, add an 'all' 
        With cBook
            .ID = 0
            .Title = "All Books"
            cmbBooks.Items.Add(cBook)
        End With

        'Ok, now add all the books stored in the project
        For Each cBook In cProject.Books
            With cBook
                cmbBooks.Items.Add(cBook)
            End With
        Next

        cmbBooks.SelectedIndex = 0
    End Sub

    Private Sub ListChapters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListChapters.Click
        If ListChapters.FocusedItem IsNot Nothing Then
            ' Records the clicked chapter's position as the search starting point. Setting the
            ' scene index to -1 makes the search start before that chapter's first scene.
            SearchChapterIndex = ListChapters.FocusedItem.Index
            SearchSceneIndex = -1 'Reset vs SearchIndex
        End If
    End Sub

    Private Sub ListChapters_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListChapters.DoubleClick
        EditSelectedChapter()
    End Sub

End Class
