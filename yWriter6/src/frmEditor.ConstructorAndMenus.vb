' Builds the scene editor for one scene of a project, keeps its per-form state (typing counters,
' highlight colours, undo data, margin panels) and routes combo changes, keystrokes and menu
' clicks into shared helpers such as SaveChanges, SwitchChapter, FindNext, FindPrev and DoSplit.
' The constructor sets SuppressComboChange and SuppressSnapshot before the designer and the combos
' are filled. Because most combo handlers return early while SuppressComboChange is set, loading
' the form neither marks the scene changed nor switches scene or chapter. Handlers here only
' record edits through Dirty. Leaving a scene always saves first, then raises an event or exits.
Imports Lorbeto
Imports yW5Lib

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

#Region "Variables"

    ''' <summary>
    ''' Used by the viewpoint handler to refill ListCharUsed with the characters of the current
    ''' scene.
    ''' </summary>
    Private cFill As New clsFillList

    ''' <summary>
    ''' Raised in frmEditor_KeyDown once for each Space or Enter press, so typing "the cat" and then
    ''' Enter adds 2.
    ''' </summary>
    Private WPSWordsTyped As Integer = 0
    Private WPSSeconds As Integer = 0
    Private WPSPeak As Integer = 0

    ''' <summary>
    ''' Built with the shared log and settings objects; the font and font size handlers use it to
    ''' restyle txtMain.
    ''' </summary>
    Private cRTF As New clsRTF(SJVars.clsShared.cLog, SJVars.clsShared.cSettings)

    Private TBHidden As New RichTextBox
    Private strMainTextComparer As String = ""

    Private CapitaliseFirst As Boolean = True
    Private CapitaliseI As Boolean = True
    Private CapPrePreChar As String = ""
    Private CapPreChar As String = ""
    Private CapPPChar As String = ""
    Private CapPChar As String = ""

    ''' <summary>
    ''' Declared with upper bound 4, so each array has five slots, indexes 0 to 4.
    ''' </summary>
    Private cmbFieldVal(4) As ComboBox
    Private lblFieldTitle(4) As Label

    ''' <summary>
    ''' Each highlight colour has a default and a current value that starts from it, so the current
    ''' value can always be set back to its default.
    ''' </summary>
    Private DefaultCharColour As Color = cColours.BlueInk
    Private CharColour As Color = DefaultCharColour
    Private DefaultLocationsColour As Color = Color.Turquoise
    Private LocationsColour As Color = DefaultLocationsColour
    Private DefaultItemsColour As Color = Color.MediumOrchid
    Private ItemsColour As Color = DefaultItemsColour
    Private DefaultSpellingcolour As Color = cColours.DarkRedInk
    Private Spellingcolour As Color = DefaultSpellingcolour

    Private TypewriterSounds As Boolean = False

    ''' <summary>
    ''' A Microsoft.VisualBasic Collection, whose items are indexed from 1, not 0.
    ''' </summary>
    Private colUndo As New Collection
    Private iUndo As Integer = 0
    Private PreviousBackupContent As String = ""

    ''' <summary>
    ''' Starts at -1, a value that no text length can equal.
    ''' </summary>
    Private WordCountTextlength As Integer = -1

    ''' <summary>
    ''' When False, frmEditor_KeyDown ignores the right Control key completely, before it records
    ''' LastKeypress.
    ''' </summary>
    Private UseRightControl As Boolean = True
    Private AllowTabsInEditor As Boolean = False
    Private ProjectImageFolder As String = ""
    Private KeyPressCounter As Integer = 0

    Private MALeft As New Panel
    Private MARight As New Panel
    Private MATop As New Panel
    Private MABottom As New Panel

#End Region

#Region "Events"

#End Region

#Region "Private Properties"

    ''' <summary>
    ''' Wraps mvarDirty with no side effects; handlers set it when fields, status, viewpoint or
    ''' pasted text change.
    ''' </summary>
    Private Property Dirty() As Boolean
        Get
            Return mvarDirty
        End Get
        Set(ByVal value As Boolean)
            mvarDirty = value
        End Set
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' ScID is the scene to edit and is stored in LocalScID before any settings or combos are
    ''' loaded. If Initialising is already set, construction stops before InitializeComponent runs.
    ''' </summary>
    Public Sub New(ByRef ProjectClass As clsProject, ByVal ScID As Integer)
        Try
            If Initialising Then Exit Sub
            Initialising = True
            ' Both flags are raised before the controls exist, so filling combos and reading
            ' settings cannot trigger handlers that set Dirty or switch scene or chapter.
            SuppressComboChange = True
            SuppressSnapshot = True
            LocalScID = ScID

            InitializeComponent()
            SetupControlArrays()
            ' The text box gets its window now: under Mono a text box whose window is made later
            ' recolours all its text then, wiping the colours applied before it is shown.
            txtMain.Handle.ToInt32()

            cProject = ProjectClass
            ' Read before ReadEditorSettings runs, so it holds the back colour set in the
            ' designer.
            DefaultBackgroundInk = txtMain.BackColor
            txtMain.Dock = DockStyle.Fill

            ' Forms are translated only when the current language is not English.
            If SJVars.clsShared.cLang.CurrentLanguage <> "English" Then
                SJVars.clsShared.cLang.TranslateForm(Me)
            End If

            ReadEditorSettings()
            FillCombos()

            ' Wrapped in its own Try, so a failure while creating the find dialog is logged and
            ' construction still clears both suppress flags.
            Try
                Find = New frmFind(SJVars.clsShared.cLog, SJVars.clsShared.cLang)
            Catch ex As Exception
                SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try

            SuppressSnapshot = False
            Initialising = False
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Marks the scene changed and refreshes the goal labels unless combos are being filled.
    ''' </summary>
    Private Sub cmbAction_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error GoTo ErrHandler
        If SuppressComboChange Then Exit Sub

        Dirty = True

        SetGoalsLabels()
        Exit Sub
' After logging, Resume Next continues at the statement after the one that failed; after
' SetGoalsLabels that is Exit Sub.
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' Chapter changes are ignored while combos are being filled.
    ''' </summary>
    Private Sub cmbChapter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbChapter.SelectedIndexChanged
        If SuppressComboChange = False Then
            SwitchChapter(False)
        End If
    End Sub

    ''' <summary>
    ''' Picking the scene already being edited does nothing. Otherwise both timers are stopped first
    ''' so that neither fires during the save. Form settings and the scene are saved with layout
    ''' suspended and EditorDone set. The event then passes the new scene ID, the open tab index and
    ''' the current search string, and TimerExit is started to finish leaving this form.
    ''' </summary>
    Private Sub SwitchScene()
        'Switch to another scene
        Try
            ' If nothing is selected, reading .ID throws; the Catch logs it and the scene is not
            ' switched.
            Dim ScID As Integer = CType(cmbScene.SelectedItem, clsComboItem).ID
            If ScID = LocalScID Then Exit Sub

            StopWCTimer()
            StopBackupTimer()

            TabControl2.SuspendLayout()
            SaveFormSettings()
            EditorDone = True
            SaveChanges(False)
            TabControl2.ResumeLayout()

            RaiseEvent EditDifferentScene(ScID, TabControl2.SelectedIndex, CurrentSearchString)

            TimerExit.Start()

        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    ''' <summary>
    ''' Shared by the four field combos, which are told apart by their Tag. Only tags 0 to 3 set
    ''' Dirty, so a tag of 4 changes nothing. A non-numeric Tag makes CInt throw, and the error is
    ''' logged.
    ''' </summary>
    Private Sub cmbField_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbField2.SelectedIndexChanged, cmbField3.SelectedIndexChanged, cmbField1.SelectedIndexChanged, cmbField0.SelectedIndexChanged
        If SuppressComboChange = False Then
            Try
                Dim I As Integer = CInt(CType(eventSender, ComboBox).Tag)

                If (I >= 0) And (I <= 3) Then
                    'Dirty only on change to main fields
                    Dirty = True
                End If
            Catch ex As Exception
                SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End If
    End Sub

    Private Sub cmbFontChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFont.SelectedIndexChanged
        If SuppressComboChange = False Then
            Try
                cRTF.SetFont(txtMain, cmbFont.Text)
            Catch ex As Exception
                SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End If
    End Sub

    Private Sub cmbFontSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFontSize.SelectedIndexChanged
        If SuppressComboChange = False Then
            Try
                ' CInt throws for text that is not a number, such as an empty box; the error is
                ' logged and the size stays as it was.
                cRTF.SetFontSize(txtMain, CInt(cmbFontSize.Text))
            Catch ex As Exception
                SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End If
    End Sub

    Private Sub cmbPlot_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If SuppressComboChange = False Then
            Dirty = True
        End If
    End Sub

    ''' <summary>
    ''' The scene's viewpoint is rewritten, and the character list refilled with its first row
    ''' selected, only when the chosen ID differs from the stored one. DisplayCharacter runs in both
    ''' cases.
    ''' </summary>
    Private Sub cmbViewpoint_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbViewpoint.SelectedIndexChanged
        If SuppressComboChange Then Exit Sub

        Dirty = True
        Dim VPID As Integer = CType(cmbViewpoint.SelectedItem, clsComboItem).ID

        If cProject.SceneByID(LocalScID).ViewPointID <> VPID Then
            cProject.SceneByID(LocalScID).SetViewpointByID(VPID)
            cFill.FillCharInScene(cProject, ListCharUsed, LocalScID, False)
            If ListCharUsed.Items.Count > 0 Then ListCharUsed.Items(0).Selected = True
        End If

        DisplayCharacter(VPID)

    End Sub

    Private Sub cmdAddChar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddChar.Click
        ' TopMost is dropped while the character dialog is open, so a full-screen editor cannot
        ' cover it, and raised again afterwards.
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then Me.TopMost = False
        AddEditChars(cProject, False)
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then Me.TopMost = True
    End Sub

    Private Sub cmdEditChar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditChar.Click
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then Me.TopMost = False
        Dim ViewID As Integer = CurrentVPID()
        ' Only positive viewpoint IDs are edited, and the details are redrawn only when EditChar
        ' returns True.
        If ViewID > 0 Then
            If EditChar(cProject, ViewID, 0) Then DisplayCharacter(ViewID)
        End If

        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then Me.TopMost = True
    End Sub

    Private Sub cmbScene_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbScene.SelectedIndexChanged
        If SuppressComboChange Then Exit Sub

        SwitchScene()
    End Sub

    Private Sub cmbStatus_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbStatus.SelectedIndexChanged
        If SuppressComboChange Then Exit Sub

        Dirty = True

    End Sub

    ''' <summary>
    ''' Sets Dirty on any key, arrows included, without checking SuppressComboChange.
    ''' </summary>
    Private Sub cmbViewPoint_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmbViewpoint.KeyDown
        Dirty = True
    End Sub

    Private Sub frmEditor_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'CHECK FOR KEY MODIFIERS
        If (UseRightControl = False) And (eventArgs.KeyCode = Keys.RControlKey) Then Exit Sub
        LastKeypress = Now()

        ' Ctrl+S saves and is marked handled; F7 runs the spell check whether or not Control is
        ' held.
        If eventArgs.Control Then
            Select Case eventArgs.KeyCode
                Case System.Windows.Forms.Keys.S
                    eventArgs.Handled = True
                    SaveChanges(True)
            End Select
        End If

        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.F7
                SpellCheck(True)
        End Select

        If (eventArgs.KeyCode = Keys.Space) Or (eventArgs.KeyCode = Keys.Enter) Then
            WPSWordsTyped += 1
        End If

    End Sub

    ''' <summary>
    ''' The character ID is read from the text of lblSelectedCharID; only IDs above zero open the
    ''' character editor.
    ''' </summary>
    Private Sub lblAltNames_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblSelectedCharID.Click
        Dim ID As Integer = CInt(lblSelectedCharID.Text)
        If ID > 0 Then
            If EditChar(cProject, ID, 0) Then DisplayCharacter(ID)
        End If
    End Sub

    ''' <summary>
    ''' Same ID source and rule as the label above.
    ''' </summary>
    Private Sub lblFullName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblFullName.Click
        Dim ID As Integer = CInt(lblSelectedCharID.Text)
        If ID > 0 Then
            If EditChar(cProject, ID, 0) Then DisplayCharacter(ID)
        End If
    End Sub

    ''' <summary>
    ''' SelectedID gives 0 when no row has focus, so the ID &gt; 0 test skips the edit.
    ''' </summary>
    Private Sub EditSelectedCharacter(aList As ListView)
        Try
            Dim ID As Integer = SelectedID(aList)
            If ID > 0 Then
                If EditChar(cProject, ID, 0) Then DisplayCharacter(ID)
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub EditSelectedLocation(aList As ListView)
        Try
            Dim ID As Integer = SelectedID(aList)
            If ID > 0 Then
                EditLocation(cProject, ID, 0)
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub EditSelectedItem(aList As ListView)
        Try
            Dim ID As Integer = SelectedID(aList)
            If ID > 0 Then
                EditItem(cProject, ID, 0)
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Reads the focused row's Tag. Exit Function and the Catch both leave the Integer default, so
    ''' the result is 0 when there is no focused row or the Tag is not numeric.
    ''' </summary>
    Private Function SelectedID(aList As ListView) As Integer
        Try
            If aList.FocusedItem Is Nothing Then Exit Function
            Return CInt(aList.FocusedItem.Tag)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Function

    Public Sub mnuBarCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBarCopy.Click
        CopySelectedToClipboard()
    End Sub

    Public Sub mnuBarPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBarPaste.Click
        PasteClipboardToWindow()
    End Sub

    ''' <summary>
    ''' The caret position is stored before the Rtf is replaced and restored afterwards. ClearUndo
    ''' stops the user from undoing back to the text as it was before cleaning. Each block swallows
    ''' its own errors, so highlighting and restoring still run if cleaning fails.
    ''' </summary>
    Public Sub mnuClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClear.Click
        StorePos()

        Try
            txtMain.Rtf = CleanRTF()
            txtMain.ClearUndo()
        Catch ex As Exception

        End Try

        Try
            HighlightCharLocItemsIfNeeded()
            RestorePos()
            txtMain.Focus()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Flips Maxed and saves it under "EditorMaxed" straight away.
    ''' </summary>
    Private Sub cmdHide_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Maxed = Not Maxed
        Try
            SJVars.clsShared.cSettings.sSet("EditorMaxed", Maxed)
            txtMain.Focus()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub mnuFindNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindNext.Click
        On Error GoTo ErrHandler

        ' With no search text yet, the find dialog opens instead of searching.
        If CurrentSearchString = "" Then
            ShowFind(True)
            Exit Sub
        End If

        FindNext(CurrentSearchString, CurrentSensitive)
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub mnuFindPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindPrev.Click
        FindPrev()
    End Sub

    ''' <summary>
    ''' Nothing happens unless the user confirms.
    ''' </summary>
    Public Sub mnuInstallDictionary_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuInstallDictionary.Click
        Dim DictPath As String
        If SJVars.clsShared.cLang.TransMsgBox("This will download the dictionary and unpack it. Are you sure? (Approx 1.5mb)", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub


        Dim path2 As String
        DictPath = IO.Path.Combine(DATAPATH, "Dict")

        Try
            ' The URL's slashes become backslashes so FileOnly can take the file name. Any earlier
            ' copy under DATAPATH is erased before the page opens in the browser.
            path2 = IO.Path.Combine(DATAPATH, SJVars.clsShared.cFile.FileOnly(Replace(DictURL, "/", "\")))
            SJVars.clsShared.cFile.EraseFile(path2)

            SJVars.clsShared.cWWW.WebSiteVisit(DictURL)
            MsgBox("After downloading the 12dicts file, unpack it to " & DictPath)

        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        ' The window title is set back to the scene title once the dictionary steps finish.
        Text = cProject.SceneByID(LocalScID).Title
    End Sub

    ''' <summary>
    ''' Saves first, then asks for a new scene in the selected chapter. The two scene IDs are passed
    ''' in the opposite positions to mnuInsertScene_Click.
    ''' </summary>
    Public Sub mnuNewScene_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewScene.Click
        On Error GoTo ErrHandler
        SaveChanges(False)
        Dim SelItem As clsComboItem = CType(cmbChapter.SelectedItem, clsComboItem)
        Dim ChapID As Integer = SelItem.ID
        RaiseEvent CreateNewScene(ChapID, 0, LocalScID)
        Exit Sub

ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub mnuInsertScene_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertScene.Click
        SaveChanges(False)
        Try
            Dim ChapID As Integer = CType(cmbChapter.SelectedItem, clsComboItem).ID
            RaiseEvent CreateNewScene(ChapID, LocalScID, 0)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Runs as the Edit menu opens: Paste is enabled only when the clipboard holds text, and Copy
    ''' only when text is selected.
    ''' </summary>
    Public Sub mnuEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEdit.Click
        If My.Computer.Clipboard.ContainsText = False Then
            mnuBarPaste.Enabled = False
        Else
            mnuBarPaste.Enabled = True
        End If

        If txtMain.SelectionLength = 0 Then
            mnuBarCopy.Enabled = False
        Else
            mnuBarCopy.Enabled = True
        End If

    End Sub

    Private Sub frmEditor_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        On Error GoTo ErrHandler

        ' F3 searches forward and Shift+F3 backward with the stored text and case setting; with no
        ' stored text it opens the find dialog.
        If eventArgs.KeyCode = Keys.F3 Then
            eventArgs.SuppressKeyPress = True
            If CurrentSearchString = "" Then
                ShowFind(True)
            Else
                If eventArgs.Shift Then
                    FindPrev(CurrentSearchString, CurrentSensitive)
                Else
                    FindNext(CurrentSearchString, CurrentSensitive)
                End If
            End If
        End If

        If eventArgs.KeyCode = Keys.F11 Then
            eventArgs.SuppressKeyPress = True
            ' PerformClick sends F11 through the menu item's own handler, so its checkmark logic
            ' runs as for a mouse click.
            FullScreenEditorToolStripMenu.PerformClick()
        End If

        ' Escape returns to the normal window from any of the three window styles. The checkmarks
        ' are cleared even when none was set.
        If eventArgs.KeyCode = Keys.Escape Then
            If FullScreenEditorToolStripMenu.Checked = True Then
                eventArgs.SuppressKeyPress = True
                NormalEditorWindow()
            ElseIf FullScreenEditorWithMarginsToolStripMenuItem.Checked = True Then
                eventArgs.SuppressKeyPress = True
                NormalEditorWindow()
            ElseIf TiledEditorWindowsToolStripMenuItem.Checked = True Then
                eventArgs.SuppressKeyPress = True
                NormalEditorWindow()
            End If

            ResetFullScreenCheckmarks(eWindowStyle.None)
        End If
        Exit Sub

ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' A close started by the user is cancelled and sent through AskIfSave and ExitForm instead;
    ''' closes for other reasons go ahead. Speech is stopped in both cases.
    ''' </summary>
    Private Sub frmEditor_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If eventArgs.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            eventArgs.Cancel = True
            AskIfSave()
            ExitForm()
        End If

        If Talking = True Then
            StopTalking()
        End If
    End Sub

    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        AskIfSave()
        ExitForm()
    End Sub

    Public Sub mnuFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFind.Click
        ShowFind(True)
    End Sub

    ''' <summary>
    ''' Stores the text and case setting so that later F3 presses reuse them.
    ''' </summary>
    Private Sub Find_DoPrevious(ByVal NewSearchString As String, ByVal IsCaseSensitive As Boolean) Handles Find.DoPrevious
        CurrentSearchString = NewSearchString
        CurrentSensitive = IsCaseSensitive
        FindPrev()
    End Sub

    ''' <summary>
    ''' Copies plain text only, and clears the clipboard before setting it.
    ''' </summary>
    Private Sub CopySelectedToClipboard()
        If txtMain.SelectedText <> "" Then
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(txtMain.SelectedText)
        End If
    End Sub

    ''' <summary>
    ''' The clipboard text is first pasted as RTF; if that throws, it is pasted as plain text. Dirty
    ''' is set either way.
    ''' </summary>
    Private Sub PasteClipboardToWindow()
        Try
            txtMain.SelectedRtf = My.Computer.Clipboard.GetText()
        Catch ex As Exception
            txtMain.SelectedText = My.Computer.Clipboard.GetText()
        End Try
        Dirty = True
    End Sub

    Public Sub mnuPrintScene_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintScene.Click
        Dim lngScID As Integer = LocalScID
        ' Prints only when the form has a positive scene ID.
        If lngScID > 0 Then
            cPC.PrintScene(cProject, lngScID, False)
        End If

    End Sub

    Public Sub mnuReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReplace.Click
        ShowFind(False)
    End Sub

    ''' <summary>
    ''' mnuSave_Click passes True to SaveChanges and mnuSaveAndExit_Click passes False before
    ''' exiting; Ctrl+S uses True as well.
    ''' </summary>
    Public Sub mnuSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSave.Click
        SaveChanges(True)
    End Sub

    Public Sub mnuSaveAndExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveAndExit.Click
        SaveChanges(False)
        ExitForm()
    End Sub

    Public Sub mnuSelectFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSelectFont.Click
        ' The font name and size are copied into the combos only when the dialog reports Saved.
        Fonts.ShowDialog()
        If Fonts.Saved Then
            cmbFont.Text = Fonts.cmbFont.Text
            cmbFontSize.Text = Fonts.cmbFontSize.Text
        End If
    End Sub

    Public Sub mnuSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSettings.Click

        ' Shown modally and disposed as soon as it closes.
        Dim SettingsEditor As New frmEditorSettings()
        SettingsEditor.ShowDialog()
        SettingsEditor.Dispose()

    End Sub

    Public Sub mnuCheckNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCheckNow.Click
        SpellCheck(True)
    End Sub

    ''' <summary>
    ''' Keeps the AutoSpell setting and the checkmark in step, flipping both.
    ''' </summary>
    Public Sub mnuSpellingOn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSpellingOn.Click
        If mnuSpellingOn.Checked = True Then
            SJVars.clsShared.cSettings.sSet("AutoSpell", False)
            mnuSpellingOn.Checked = False
        Else
            SJVars.clsShared.cSettings.sSet("AutoSpell", True)
            mnuSpellingOn.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The three split items share this handler; each item's Tag holds the text to split on. Errors
    ''' are ignored.
    ''' </summary>
    Public Sub mnuSplitScene_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSplitScene0.Click, mnuSplitScene1.Click, mnuSplitScene2.Click
        Try
            Dim SplitOn As String = CStr(CType(eventSender, ToolStripMenuItem).Tag)
            DoSplit(SplitOn)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub mnuSplitSceneCustom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSplitSceneCustom.Click
        ' InputBox returns an empty string when cancelled, so cancelling splits nothing.
        Dim SplitStr As String = InputBox("Enter the characters you want to split this scene on (e.g. '%-%')", "Custom scene splitting")

        If SplitStr <> "" Then
            DoSplit(SplitStr)
        End If
    End Sub

#End Region

End Class
