' Runs the scene editor's text boxes, keyboard handling and timers, and saves the edited scene
' back to the project. Edits set Dirty, and two timers do the heavier work later. TimerWC
' refreshes the word count after a typing pause, and TimerBackup backs up the text and copies the
' form into the scene object. Each timer stops itself, does its work and restarts only while
' EditorDone is False. SaveChanges uses the same stop-and-restart pattern. SwitchChapter and the
' scene split both save first, then change the project. SwitchChapter sets EditorDone, hands over
' to another scene through EditDifferentScene, and lets TimerExit close this form.
Imports System.ComponentModel
Imports LorbeTo
Imports SJVars.clsShared

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    'Auto-capping
    'Dirty check
    'Suppress change loops
    'WC timer stuff
    'Search/truncate vars
    'Text quality assurance
    'Sequential backups
    'Editor background
    'Wordcount memory
    'Current project
    ' keybrd ctrl handling

    Private Sub DoSplit(ByVal SplitMarker As String)
        ' Works from the end of the text backwards: each pass of the modJump loop cuts from the
        ' last marker to the end of the text into a new scene, until no marker is left. Every new
        ' scene is requested at the same position, ScenePos + 1. If AddSceneToProjectAndChapter
        ' inserts ahead of the scene already there, "A##B##C" split on "##" leaves A in this
        ' scene, followed by B and then C.
        Dim AtPoint As Integer
        Dim ChID As Integer
        Dim ScenePos As Integer
        Dim NewScene As yW5Lib.clsScene
        Dim tRTF As clsRTF

        On Error GoTo DoSplit_Error

        ' InStr returns 0 when the marker is absent, so at least one marker is needed before
        ' anything is saved or changed.
        If InStr(txtMain.Text, SplitMarker) = 0 Then
            cLang.TransMsgBox("I can't see any @1@ separators in the text. Split cancelled.", MsgBoxStyle.OkOnly, "", New String() {SplitMarker})
            Exit Sub
        End If
        If cLang.TransMsgBox("Are you sure you want to split this scene on '@1@' markers?", _
         MsgBoxStyle.YesNo, "", New String() {SplitMarker}) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The scene is saved with spell check before any text is cut. Dirty is then raised because
        ' the current scene's text is about to shrink.
        SaveChanges(True)
        Dirty = True
        tRTF = New clsRTF(cLog, cSettings)
        'Work out where the first new scene's going in the project
        ChID = cProject.SceneByID(LocalScID).BelongsToChID
        ' SelectedIndex is 0-based, so adding 1 gives the current scene's 1-based position; new
        ' scenes go directly after it.
        ScenePos = cmbScene.SelectedIndex + 1
modJump:
        ' Each pass deletes the tail it has just taken, so InStrRev finds the next marker nearer
        ' the start; the loop ends when it returns 0.
        AtPoint = InStrRev(txtMain.Text, SplitMarker)
        If AtPoint > 0 Then
            ' AtPoint is 1-based and Select is 0-based. With a text length of 10 and the marker at
            ' 7, this selects start 6, length 4, which is characters 7 to 10, marker included.
            Me.txtMain.Select(AtPoint - 1, txtMain.Text.Length - AtPoint + 1)
            ' The RTF is copied before the selection is cleared, so the new scene keeps its
            ' formatting while the current scene loses the tail.
            tRTF.SetRTF(Me.txtMain.SelectedRtf)
            Me.txtMain.SelectedText = ""
            ' The chunk starts with the marker itself, so its first Len(SplitMarker) characters
            ' are removed.
            tRTF.txtMain.Select(0, Len(SplitMarker))
            tRTF.txtMain.SelectedText = ""
            'May need to trim leading \n 
            If tRTF.GetPlain.StartsWith(vbCr) Then tRTF.ReplaceAt(0, vbCr, "")
            If tRTF.GetPlain.StartsWith(vbLf) Then tRTF.ReplaceAt(0, vbLf, "")
            'Create new scene
            NewScene = New yW5Lib.clsScene
            NewScene.V6 = cProject.V6File
            NewScene.TextRTF = tRTF.GetRTF
            NewScene.Title = "Scene"
            NewScene.DescText = ""
            NewScene.Goal = ""
            NewScene.Conflict = ""
            NewScene.Outcome = ""
            ' A viewpoint ID of 0 gives the new scene character ID 1; any other value is copied
            ' from the scene being split.
            If cProject.SceneByID(LocalScID).ViewPointID = 0 Then
                'Marked as AnyChar
                NewScene.SetViewpointByID(1)
            Else
                NewScene.SetViewpointByID(cProject.SceneByID(LocalScID).ViewPointID)
            End If
            ' The word count is forced before the scene is added so the project totals include the
            ' new text.
            NewScene.ForceWordcount()
            cProject.AddSceneToProjectAndChapter(NewScene, ChID, ScenePos + 1)
            NewScene.SaveRTFV5(cProject.ProjectPath)
            GoTo modJump
        End If

        ' After the loop the current scene holds only the text before the first marker, so its
        ' count is redone.
        cProject.SceneByID(LocalScID).ForceWordcount()
        'Refill the combo in case any scenes have been added
        FillAllCombos(cProject.SceneByID(LocalScID))
        Call cProject.QuickSave()

        txtMain.Select(0, 0)

        Exit Sub
DoSplit_Error:
        ' Resume Next continues after the failing statement, so an error partway through does not
        ' stop the remaining splits.
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub

    Public Sub mnuTop20_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTop20.Click
        Dim HashList As Collection
        Dim cFrmTop20 As frmWordCount
        On Error GoTo mnuTop20_Click_Error

        ' The busy cursor covers only the word hashing; it is restored before the modal dialog
        ' opens.
        cSubs.BusyMouse()
        HashList = New Collection
        BreakAndHash(HashList, txtMain.Text)
        cFrmTop20 = New frmWordCount
        cFrmTop20.FillForm(HashList, True)
        HashList.Clear()
        cSubs.NormalMouse()
        Call cFrmTop20.ShowDialog()
        cFrmTop20.Dispose()

        Exit Sub
mnuTop20_Click_Error:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub
    Private Sub TimerWC_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerWC.Tick

        ' The timer is stopped while it works, so a long count cannot overlap the next tick.
        StopWCTimer()
        'Check if this is a proper pause
        If Now.Subtract(LastKeypress).TotalSeconds > 3 Then
            'Causes scene button flash and WC calculations every after 3 seconds of no typing
            If mvarDirty Then
                ShowSceneWordCount()
            End If
        End If

        ' The timer restarts unless the editor is closing, so it keeps polling until the scene is
        ' left.
        If Not EditorDone Then StartWCTimer()

    End Sub
    Private Sub txtCharDesc_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCharDesc.DoubleClick
        Dim CID As Integer
        ' The label holds the selected character's ID; 0 or less means no character is selected
        ' and the double-click does nothing.
        CID = CInt(lblSelectedCharID.Text)
        If CID > 0 Then
            ' The display is refreshed only when EditChar returns True.
            If modEditChar.EditChar(cProject, CID, 1) Then
                DisplayCharacter(CID)
            End If
        End If
    End Sub
    Private Sub txtCharNotes_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCharNotes.DoubleClick
        Dim CID As Integer
        CID = CInt(lblSelectedCharID.Text)
        If CID > 0 Then
            If modEditChar.EditChar(cProject, CID, 2) Then
                DisplayCharacter(CID)
            End If
        End If
    End Sub
    Private Sub txtConflict_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtConflict.KeyDown
        ' Any key, including arrows, marks the scene changed; the Goal, Outcome and Title boxes do
        ' the same.
        Dirty = True
    End Sub

    Private Sub txtGoal_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtGoal.KeyDown
        Dirty = True
    End Sub
    Private Sub SaveChanges(ByVal SpellCheckAfterIfOn As Boolean)
        Dim tScene As yW5Lib.clsScene
        On Error GoTo SaveChanges_Error

        ' Both timers are stopped so a tick cannot run FormToData or a backup while the scene is
        ' being written.
        StopBackupTimer()
        StopWCTimer()
        ' SpellCheck and ShowSceneWordCount run between here and the end, so any TextChanged they
        ' raise sets Dirty again; it is therefore cleared a second time after saving.
        Dirty = False
        tScene = cProject.SceneByID(LocalScID)
        EditorLeft = Me.Left
        EditorTop = Me.Top
        ' Whitespace-only text skips the pre-save backup.
        If txtMain.Text.Trim <> "" Then
            'Last minute save of the current text, preserves original
            AutoBackup(False)
        End If
        ' The form's fields are copied into the scene object before its RTF file and record are
        ' written.
        FormToData(tScene)
        tScene.SaveRTFV5(cProject.ProjectPath)
        If SpellCheckAfterIfOn Then SpellCheck(False)
        ShowSceneWordCount()
        Call tScene.Save()
        Saved = True
        Me.Dirty = False
        'Keep going
        If Not EditorDone Then
            Call StartBackupTimer()
            Call StartWCTimer()
            Me.BringToFront()
        End If

        Exit Sub
SaveChanges_Error:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub

    Public Sub EditScene(ByVal ScID As Integer, Optional ByVal DisplayTab As Integer = 0)

        ' State is reset and timers stopped before loading, so no tick can save a half-filled
        ' form.
        EditorDone = False
        Saved = False
        StopBackupTimer()
        StopWCTimer()

        LocalScID = ScID
        Try
            Me.Text = Me.cProject.SceneByID(LocalScID).Title
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        Try
            Me.tssStatus.Text = "Last Autosave: None"
        Catch
        End Try
        Me.Dirty = False
        RefreshSettings()
        FillCombos()
        ' A failure to load the scene into the form is ignored, and the editor opens with whatever
        ' was filled.
        Try
            DataToForm(LocalScID, True)
        Catch
        End Try

        txtMain.Select(0, 0)
        SpellCheck(False)

        StartWCTimer()

        ' PreviousBackupContent starts as the loaded RTF, giving the first backup a baseline to
        ' compare against.
        SequentialBackupTimer = 0
        FirstBackup = True
        PreviousBackupContent = txtMain.Rtf

        ' Backups tick every 5000 ms, which is 5 seconds.
        TimerBackup.Interval = 5000
        TimerBackup.Start()
        'Forms can get saved as dirty for no reason on load. Hack.
        Me.Dirty = False
        Try
            ' An out-of-range DisplayTab throws and is ignored, leaving the current tab selected.
            Me.TabControl2.SelectedTab = Me.TabControl2.TabPages(DisplayTab)
        Catch
        End Try
        ' Handlers are attached only after loading, so filling the form does not run them.
        AddAllHandlers()

    End Sub
    Private Sub SwitchChapter(ByVal GoingUp As Boolean)
        Dim ChapNo, SceneNo As Integer
        Dim cCombo As Lorbeto.clsComboItem
        On Error GoTo SwitchChapter_Error

        ' SuppressComboChange is True while FillChapterCombo refills the list, so filling the
        ' combo does not switch chapters.
        If Not SuppressComboChange Then
            cCombo = CType(Me.cmbChapter.SelectedItem, clsComboItem)
            ChapNo = cCombo.ID
            ' Picking the scene's own chapter does nothing.
            If ChapNo <> cProject.SceneByID(LocalScID).BelongsToChID Then
                ' EditorDone is set first so SaveChanges does not restart the timers.
                EditorDone = True
                SaveChanges(False)
                StopBackupTimer()
                StopWCTimer()
                ' An empty chapter gets a new scene to open.
                If cProject.ChapterByID(ChapNo).SceneCount = 0 Then
                    'If there's no scenes yet map to a new scene in the first chapter with one
                    SceneNo = AddSceneToChapter(ChapNo)
                Else
                    'Else to first scene of the first chapter with one.
                    If GoingUp Then
                        SceneNo = cProject.ChapterByID(ChapNo).SceneIDByIndex(1)
                    Else
                        SceneNo = cProject.ChapterByID(ChapNo).SceneIDByIndex(cProject.ChapterByID(ChapNo).SceneCount)
                    End If
                End If
                SaveFormSettings()

                ' The new scene ID, current tab and search string are passed on; closing this form
                ' is left to the TimerExit tick instead of happening inside this handler.
                RaiseEvent EditDifferentScene(SceneNo, Me.TabControl2.SelectedIndex, CurrentSearchString)
                TimerExit.Start()
            End If
        End If

        Exit Sub
SwitchChapter_Error:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub
    Private Sub AskIfSave()

        On Error GoTo AskIfSave_Error

        If Me.Dirty Then
            ' Answering No clears both Dirty and Saved, so the change is dropped and the user is
            ' not asked again.
            If cLang.TransMsgBox("File has been changed. Save it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SaveChanges(False)
            Else
                Me.Dirty = False
                Me.Saved = False
            End If
        End If

        Exit Sub
AskIfSave_Error:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub

    Private Sub FillChapterCombo()
        Dim cChapter As yW5Lib.clsChapter
        Dim ChapterItem As clsComboItem

        On Error GoTo FillChapterCombo_Error

        ' The flag blocks SwitchChapter while the combo is cleared and refilled; it is reset at
        ' the end.
        SuppressComboChange = True
        cmbChapter.Items.Clear()
        cmbChapter.DisplayMember = "Title"
        ' Each item carries the chapter ID for SwitchChapter and shows its Title through
        ' DisplayMember.
        For Each cChapter In cProject.Chapters
            ChapterItem = New clsComboItem(cChapter.ID, cChapter.Title)
            cmbChapter.Items.Add(ChapterItem)
        Next
        SuppressComboChange = False

        Exit Sub
FillChapterCombo_Error:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub
    Public Sub mnuWritingTips_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWritingTips.Click
        cLang.TransMsgBox(NextReminder)
    End Sub

    Public Sub mnuyBook_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuyBook.Click
        Dim ybPath As String

        ' The scene ID is in the file name, so each scene has its own temporary file in the
        ' project folder, which is then opened with RunFile.
        ybPath = IO.Path.Combine(cProject.ProjectPath, "ybook_temp_" & LocalScID & ".ybhtm")
        If cPC.PrintSceneToFile(cProject, ybPath, LocalScID) Then
            cFile.RunFile(ybPath)
        Else
            cLang.TransMsgBox("There was an error writing your scene to disk. Make sure you close any previous copies first.")
        End If

    End Sub

    Private Sub TimerBackup_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerBackup.Tick

        On Error GoTo TimerBackup_Tick_Error

        ' The same stop, work and restart pattern as SaveChanges keeps ticks from overlapping.
        StopBackupTimer()
        StopWCTimer()
        If txtMain.Text.Trim <> "" Then
            Call AutoBackup(False)
        End If
        'A lot of stuff gets called here instead of the textboxen to keep the overhead down
        If Dirty Then
            FormToData(cProject.SceneByID(LocalScID))
        End If
        'Keep going
        If Not EditorDone Then
            StartBackupTimer()
            StartWCTimer()
        End If

        Exit Sub
TimerBackup_Tick_Error:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub
    Private Sub TimerExit_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerExit.Tick

        ' The timer is stopped first so ExitForm runs once.
        TimerExit.Stop()
        ExitForm()

    End Sub
    Private Sub txtDesc_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtDesc.LinkClicked
        ' In either full-screen mode the form stops being topmost so the opened page can appear
        ' above it; this handler does not set TopMost back.
        If Me.FullScreenEditorWithMarginsToolStripMenuItem.Checked Or _
    Me.FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = False
        End If
        cWWW.WebSiteVisit(e.LinkText)
    End Sub
    Private Sub txtDesc_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDesc.TextChanged
        Dirty = True
    End Sub
    Private Sub ShowSceneWordCount()
        Dim RowID As Integer
        Dim ChapterID As Integer
        Dim WCScID As Integer
        Dim ChWC As Integer
        Dim cChapter As yW5Lib.clsChapter
        'Caused an error in the past, and not critical if a button disappears
        On Error GoTo ShowSceneWordCount_Error

        ChapterID = cProject.SceneByID(LocalScID).BelongsToChID
        ' The counts are redone only when the text length differs from the last count, so an edit
        ' that keeps the same length keeps the old figures.
        If txtMain.Text.Length <> WordCountTextlength Then
            WordCountTextlength = txtMain.Text.Length
            ' ChWC starts as the live count of the current scene and then collects the rest of the
            ' chapter.
            ChWC = cText.Wordcount(txtMain.Text, True)
            tssSceneWordCount.Text = "Scene: " & ChWC & " words"
            tssToday.Text = "Total today: " & cProject.LatestWCDiff(False)
            'Total the chapter wordcount to the sceneWC
            cChapter = cProject.ChapterByID(ChapterID)
            For RowID = 1 To cChapter.SceneCount
                WCScID = cChapter.SceneIDByIndex(RowID)
                ' The current scene is skipped because its live count is already in ChWC, and
                ' unused scenes are left out. With 500 live words, another scene of 1200 and an
                ' unused one of 300, the chapter shows 1700.
                If WCScID <> LocalScID Then
                    If Not cProject.SceneByID(WCScID).Unused Then ChWC += cProject.SceneByID(WCScID).Wordcount
                End If
            Next
            tssChaptername.Text = cChapter.Title & ": " & ChWC & " words"
        End If

        Exit Sub
ShowSceneWordCount_Error:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub
    Private Sub SetBackcolour()
        txtMain.BackColor = BGColour
        SetMarginBackcolor()
    End Sub
    Private Sub txtMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMain.Click
        ' A click moves the caret away from the characters just typed, so the older history is
        ' cleared to prevent false capitalisation.
        CapPrePreChar = ""
        CapPPChar = ""
    End Sub
    Private Sub txtMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMain.KeyPress
        'This is done here because there is no good way of trapping BS
        Dim NewChar As String

        If Me.CapitaliseFirst Then
            ' Capitalises the typed key after ". ", at the start of the text, with the caret at 0,
            ' or after a CR. Typing "end. t" gives "end. T".
            If (CapPrePreChar = "." And CapPreChar = " ") Or txtMain.TextLength = 0 Or txtMain.SelectionStart = 0 Or CapPreChar = vbCr Then
                NewChar = e.KeyChar
                NewChar = NewChar.ToUpper()
                e.KeyChar = NewChar
            End If
            ' The history moves on one key only while the option is on.
            CapPrePreChar = CapPreChar
            CapPreChar = e.KeyChar
        End If
        If Me.CapitaliseI Then
            ' On a space after " i", the "i" just before the caret becomes "I", so "so i " becomes
            ' "so I ". KeyPress runs before the space is inserted.
            If CapPPChar = " " And CapPChar = "i" And e.KeyChar = " " Then
                Me.txtMain.Select(Me.txtMain.SelectionStart - 1, 1)
                Me.txtMain.SelectedText = "I"
            End If
            CapPPChar = CapPChar
            CapPChar = e.KeyChar
        End If

    End Sub

    Private Sub txtMain_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMain.TextChanged

        ' A snapshot is stored unless SuppressSnapshot is set. ResetWCTimer then restarts the
        ' word-count wait on each change.
        If Not SuppressSnapshot Then
            StoreSnap(False)
        End If
        ResetWCTimer()
        Dirty = True

    End Sub

    Private Sub txtMain_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMain.DoubleClick
        Dim Word As String
        Dim tChar As yW5Lib.clsCharacter
        Dim tLocation As yW5Lib.clsLocation
        Dim tItem As yW5Lib.clsItem
        ' In full-screen modes TopMost is dropped so the item, location or character dialog can
        ' show.
        If Me.FullScreenEditorWithMarginsToolStripMenuItem.Checked Or _
    Me.FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = False
        End If
        ' Punctuation is stripped from the double-clicked word before it is matched against titles
        ' and AKA lists.
        Word = txtMain.SelectedText.Trim
        cSpell.CleanPunctuation(Word)
        Word = Word.Trim

        If mnuMarkKnownItems.Checked Then
            If Word <> "" Then
                ' Items are checked first, then locations, then characters; the first match opens
                ' its editor and ends the handler.
                For Each tItem In cProject.Items
                    If tItem.Title = Word Or cProject.AKAContains(tItem.AKAArray, Word) Then
                        EditItem(cProject, tItem.ID, 0)
                        Exit Sub
                    End If
                Next
            End If
        End If
        If mnuMarkKnownLocations.Checked Then
            If Word <> "" Then
                For Each tLocation In cProject.Locations
                    If tLocation.Title = Word Or cProject.AKAContains(tLocation.AKAArray, Word) Then
                        EditLocation(cProject, tLocation.ID, 0)
                        Exit Sub
                    End If
                Next
            End If
        End If
        'Ensure that possessives don't ruin it for everyone
        Word = Word.Replace("'s", "")
        If mnuMarkKnownChar.Checked Then
            If Word <> "" Then
                For Each tChar In cProject.Chars
                    If tChar.Title = Word Or tChar.FullName = Word Or cProject.AKAContains(tChar.AKAArray, Word) Then
                        EditChar(cProject, tChar.ID, 0)
                        Exit Sub
                    End If
                Next
            End If
        End If
        If Me.FullScreenEditorWithMarginsToolStripMenuItem.Checked Or _
    Me.FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = True
        End If


    End Sub
    Private Sub txtMain_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMain.KeyDown

        ' With right Control disabled, a press of that key is ignored here.
        If UseRightControl = False And eventArgs.KeyCode = Keys.RControlKey Then
            Exit Sub
        End If
        Try
            If eventArgs.Control Then
                If eventArgs.KeyCode = Keys.B Then
                    ' SuppressKeyPress stops the key from reaching the RichTextBox, so its own
                    ' handling of these shortcuts does not run as well.
                    eventArgs.SuppressKeyPress = True
                    MarkSelectionBold()
                ElseIf eventArgs.KeyCode = Keys.I Then
                    eventArgs.SuppressKeyPress = True
                    MarkSelectionItalic()
                ElseIf eventArgs.KeyCode = Keys.U Then
                    eventArgs.SuppressKeyPress = True
                    MarkSelectionUnderline()
                ElseIf eventArgs.KeyCode = Keys.F Then
                    eventArgs.SuppressKeyPress = True
                    ShowFind(True)
                ElseIf eventArgs.KeyCode = Keys.H Then
                    eventArgs.SuppressKeyPress = True
                    ShowFind(False)
                ElseIf eventArgs.KeyCode = Keys.P Then
                    eventArgs.SuppressKeyPress = True
                    ClearSelectionFormatting()
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        'Typewriter sounds
        Try
            If TypewriterSounds Then
                ' Sounds play only for keys without Control or Alt, excluding a lone Shift.
                ' Navigation, function and Windows keys stay silent, and Return plays a different
                ' sound.
                If Not (eventArgs.Control Or eventArgs.Alt) And Not (eventArgs.Shift And eventArgs.KeyCode = Keys.ShiftKey) Then
                    Select Case eventArgs.KeyCode
                        Case Keys.PageDown, Keys.PageUp, Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Insert, Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11, Keys.F12, Keys.End, Keys.Home, Keys.NumLock, Keys.PrintScreen, Keys.Pause, Keys.Escape, Keys.LWin, Keys.RWin
                            'Do nothing
                        Case Else
                            If eventArgs.KeyCode = Keys.Return Then
                                cSounds.PlayWavData(My.Resources.Shift)
                            Else
                                cSounds.PlayWavData(My.Resources.Click2)
                            End If
                    End Select
                End If
            End If
        Catch ex As Exception
            'Probably safe to continue
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try


    End Sub

    Private Sub txtMain_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMain.KeyUp


        ' Right Control and right Alt releases are ignored when right Control is disabled, and any
        ' Alt combination is skipped.
        If UseRightControl = False And eventArgs.KeyCode = Keys.RControlKey Then
            Exit Sub
        End If
        If UseRightControl = False And eventArgs.KeyCode = Keys.RMenu Then
            Exit Sub
        End If
        If eventArgs.Alt Then Exit Sub
        If eventArgs.Control Then
            Select Case eventArgs.KeyCode
                Case Keys.X
                    'Probably just have accidentally caused an ancient rip in the fabric of space/time by cutting 128k of text...
                Case Keys.Z
                    eventArgs.SuppressKeyPress = True
                    ' Ctrl+Z and Ctrl+Y call the editor's own Undo and Redo.
                    Undo()
                Case Keys.Y
                    eventArgs.SuppressKeyPress = True
                    Redo()
                Case Keys.W
                    'Handy Word function, including the preceding space. Always hated selecting that sometimes.
                    eventArgs.SuppressKeyPress = True
                    If txtMain.SelectionStart < txtMain.TextLength Then
                        ' Find with a character array returns the index of the first delimiter
                        ' after the caret, or -1. In "the cat sat" with the caret at 3, it finds
                        ' the space at 7 and selects 3 to 6, which is " cat".
                        Dim WordEnd As Integer = txtMain.Find(" ,;:.?!".ToCharArray(), txtMain.SelectionStart + 1)
                        If WordEnd > txtMain.SelectionStart Then txtMain.Select(txtMain.SelectionStart, WordEnd - txtMain.SelectionStart)
                    End If
                Case Else
                    'Do nothing
            End Select
        Else
            'Store text snapshot each time there is more than 20 keypresses
            Select Case eventArgs.KeyCode
                ' Letters, digits, Delete, Backspace and Space each count as one keypress; other
                ' keys are not counted.
                Case Keys.A To Keys.Z, Keys.D0 To Keys.D9, Keys.Delete, Keys.Back, Keys.Space
                    KeyPressCounter += 1
            End Select
            ' Every 20 counted keys a snapshot is stored and the counter starts again.
            If KeyPressCounter >= 20 Then
                KeyPressCounter = 0
                StoreSnap(True)
            End If
        End If

    End Sub

    Private Sub txtNotes_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtNotes.LinkClicked
        If Me.FullScreenEditorWithMarginsToolStripMenuItem.Checked Or _
    Me.FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = False
        End If
        cWWW.WebSiteVisit(e.LinkText)
    End Sub

    Private Sub txtNotes_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNotes.TextChanged
        Me.Dirty = True

    End Sub
    Private Sub txtOutcome_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtOutcome.KeyDown
        Me.Dirty = True
    End Sub

    Private Sub txtTitle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTitle.TextChanged
        Dim cScene As clsComboItem

        Try
            ' The scene combo entry is renamed as the title is typed, except while the combos are
            ' being filled.
            If SuppressComboChange Then Exit Sub
            cScene = CType(cmbScene.SelectedItem, clsComboItem)
            If Not (cScene Is Nothing) Then
                cScene.Title = txtTitle.Text
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtTitle_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtTitle.KeyDown
        Dirty = True
    End Sub

    Private Sub Find_DoFind(ByVal SearchString As System.String, ByVal Sensitive As System.Boolean) Handles Find.DoFind
        ' A find request from the Find dialog always searches forwards.
        FindNext(SearchString, Sensitive)
    End Sub

    Private Sub FindPrev(ByVal SearchString As String, ByVal Sensitive As Boolean)
        Dim StartPos As Integer
        Dim AtEnd As Boolean


        On Error GoTo FindPrev_Error

        ' The search is stored so that SwitchChapter can pass it to the next scene.
        CurrentSearchString = SearchString
        CurrentSensitive = Sensitive
        StartPos = txtMain.SelectionStart
        ' AtEnd marks a search that starts from the end, which is the state after a wrap. A second
        ' miss then shows "No more matches" instead of asking again, so the recursion stops.
        If StartPos = Len(txtMain.Text) Then AtEnd = True
        ' A caret at index 0 leaves nothing to search before it, so this counts as not found.
        If StartPos > 0 Then
            If Sensitive Then
                ' Searching from the caret skips the match that is currently selected.
                ' A selection at index 10 is a match at 1-based position 11; searching from 10 only
                ' allows matches inside characters 1 to 10.
                StartPos = InStrRev(txtMain.Text, SearchString, StartPos)
            Else
                ' The case-insensitive search lowercases both the text and the search string.
                StartPos = InStrRev(LCase(txtMain.Text), LCase(SearchString), StartPos)
            End If
        Else
            StartPos = 0
        End If
        If StartPos > 0 Then
            ' InStrRev gives a 1-based position and Select needs 0-based, hence StartPos - 1.
            txtMain.Select(StartPos - 1, Len(SearchString))
        Else
            If StartPos = 0 And AtEnd Then
                cLang.TransMsgBox("No more matches")
            Else
                ' Yes moves the caret to the end and searches again; that call starts with AtEnd
                ' True.
                If cLang.TransMsgBox("Search string not found. Start at end?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    txtMain.SelectionStart = Len(txtMain.Text)
                    FindPrev(SearchString, Sensitive)
                End If
            End If
        End If

        Exit Sub
FindPrev_Error:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub

End Class
