' Fills the editor's chapter, scene, viewpoint, status, field, time, character, location, item and
' highlight controls from the current project, scene and stored settings, and handles the toolbar,
' context-menu and character-list events that act on them. Two flags are shared across the form:
' SuppressComboChange is raised around programmatic selection so handlers such as
' ListCharPresent_SelectedIndexChanged return at once, and SuppressSnapshot is raised around
' formatting changes to the text boxes. The calls depend on order: SetupControlArrays must build
' the field arrays before FillFieldCombos uses them, and FillStatusCombo must fill the status list
' before FillAllCombos selects an entry in it. Settings are read back from the keys that
' SaveFormSettings and the menu handlers write, and errors are logged through cLog rather than
' raised.
Imports System.ComponentModel
Imports System.IO
Imports yWriter6.yWriter5
Imports yW5Lib
Imports SJVars.clsShared

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

#Region "Methods"

    ''' <summary>
    ''' Brings every selector in line with cScene. Each group has its own Try, so a failure in one
    ''' is logged and the rest are still filled.
    ''' </summary>
    Private Sub FillAllCombos(ByRef cScene As clsScene)
        Dim cFill As New clsFillList

        'Fill Chapter Combo
        Try
            SuppressComboChange = True
            FillChapterCombo()
            ' Raised again before the lookup so that the selection made by FindIDinCombo is also
            ' ignored by the change handlers.
            SuppressComboChange = True
            cCombo.FindIDinCombo(cScene.BelongsToChID, cmbChapter)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        'Fill Scene Combo
        Try
            SuppressComboChange = True
            FillSceneCombo()
            SuppressComboChange = True
            cCombo.FindIDinCombo(cScene.ID, cmbScene)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        'Fill Viewpoint Combo
        FillVPCombo(False)

        'Status combo
        Try
            SuppressComboChange = True
            cmbStatus.SelectedIndex = cScene.Status - 1
            If cmbStatus.SelectedIndex = -1 Then cmbStatus.SelectedIndex = 0
            SuppressComboChange = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        If cProject Is Nothing = False Then
            Try
                '*Fill char lists

                'All chars
                cFill.FillAllCharList(cProject, ListCharAll, False)
                ' By this point the status step has cleared SuppressComboChange, so selecting the
                ' first used character below raises SelectedIndexChanged and shows that
                ' character's details.
                cFill.FillCharInScene(cProject, ListCharUsed, cScene.ID, False)
                If ListCharUsed.Items.Count > 0 Then
                    ListCharUsed.Items(0).Selected = True
                End If

                'Fill loc lists
                'All locs
                cFill.FillAllLocations(cProject, ListLocAll)
                'Locs in scene
                cFill.FillLocationsInScene(cProject, ListLocUsed, LocalScID)

                'Fill item lists
                'All items
                cFill.FillAllItems(cProject, ListItemsAll)
                'Items in scene
                cFill.FillItemsInScene(cProject, listItemsUsed, LocalScID)
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' With ReselectCurrent True, the viewpoint chosen before the refill is selected again, but
    ''' only if its ID is above 0. With False, the scene's stored ViewPointID is selected instead.
    ''' </summary>
    Private Sub FillVPCombo(ByVal ReselectCurrent As Boolean)
        Try
            ' Read before FillCharCombo because refilling the combo replaces its items and loses
            ' the current selection.
            Dim CurrentViewpoint As Integer = CurrentVPID()
            SuppressComboChange = True
            FillCharCombo()
            If ReselectCurrent = True Then
                If CurrentViewpoint > 0 Then
                    cCombo.FindIDinCombo(CurrentViewpoint, cmbViewpoint)
                End If
            Else
                cCombo.FindIDinCombo(cProject.SceneByID(LocalScID).ViewPointID, cmbViewpoint)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        ' Cleared outside the Try so that the flag is reset even when the fill or the lookup
        ' fails.
        SuppressComboChange = False
    End Sub

    Private Sub DisableControls()
        DisableOrEnable(False)
    End Sub

    Private Sub EnableControls()
        DisableOrEnable(True)
    End Sub

    ''' <summary>
    ''' Only GroupBox controls that sit directly on the form are toggled. Disabling a container also
    ''' disables every control inside it.
    ''' </summary>
    Private Sub DisableOrEnable(ByVal Enable As Boolean)
        On Error GoTo L0
        Dim Control As Control
        For Each Control In Me.Controls
            'If it is a groupbox then disable all controls inside
            If TypeOf Control Is GroupBox Then
                Control.Enabled = Enable
            End If
        Next

CleanUp:
        On Error GoTo 0
        Exit Sub
L0:
        ' Logs the error, and Resume Next continues with the statement after the one that failed,
        ' so one bad control does not stop the loop.
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub StorePos()
        Try
            ' Keeps the caret offset in CurrentPos so that RestorePos can put it back after the
            ' text has been rebuilt. Any failure is silently ignored.
            CurrentPos = txtMain.SelectionStart
        Catch
        End Try
    End Sub

    Private Sub RestorePos()
        Try
            txtMain.SelectionStart = CurrentPos
        Catch
        End Try
    End Sub

    Private Sub SetIndent(ByRef RTFBox As RichTextBox)
        SuppressSnapshot = True
        Try
            RTFBox.SelectAll()
            If cOSInfo.IsWine = False Then
                ' Wrapped lines start CurrentIndent pixels to the left of the first line. For
                ' example, with CurrentIndent 20 the first line sits at 26 and the following lines
                ' at 6, which gives a first-line indent.
                RTFBox.SelectionIndent = CurrentIndent + 6
                RTFBox.SelectionHangingIndent = -CurrentIndent
            Else
                RTFBox.SelectionIndent = 0
                RTFBox.SelectionHangingIndent = 0
            End If
            ' Collapses the whole-text selection to the start so that no text is left selected.
            RTFBox.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressSnapshot = False
    End Sub

    Private Sub SaveFormSettings()
        cSettings.StoreWindowSettings("Editor", Me)
        ' Saves the details panel height, which ReadEditorSettings reads back as the horizontal
        ' split.
        cSettings.sSet("EditorWindowHSplit", TableLayoutMainDetails.Height)
    End Sub

    Private Sub SetGoalsLabels()
        Try
            ' Action scenes use the Goal, Conflict and Outcome labels. Any other scene type uses
            ' Reaction, Dilemma and Choice.
            If optAction.Checked = True Then
                lblGoal.Text = cLang.GetTranslation("Goal")
                lblConflict.Text = cLang.GetTranslation("Conflict")
                lblOutcome.Text = cLang.GetTranslation("Outcome")
            Else
                lblGoal.Text = cLang.GetTranslation("Reaction")
                lblConflict.Text = cLang.GetTranslation("Dilemma")
                lblOutcome.Text = cLang.GetTranslation("Choice")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the character's description, goals, bio, notes, title and full name. Nothing is shown
    ''' while no viewpoint entry is selected, and an ID of 0 or less clears every field.
    ''' </summary>
    Private Sub DisplayCharacter(ByVal CharID As Integer)
        On Error GoTo L0
        Dim [cChar] As clsCharacter

        'No viewpoint combo item selected
        If cmbViewpoint.SelectedIndex < 0 Then
            Exit Sub
        End If

        'No character selected
        If CharID <= 0 Then
            txtCharDesc.Text = ""
            txtCharNotes.Text = ""
            lblViewpointChar.Text = ""
            lblFullName.Text = ""
            lblSelectedCharID.Text = -1   'Must not be "" or for loop in mod File functions will not trigger on first run
            Exit Sub
        End If

        lblSelectedCharID.Text = CharID
        [cChar] = cProject.CharByID(CharID)

        txtCharDesc.Text = "DESC: " & [cChar].DescText
        txtCharDesc.Text = txtCharDesc.Text & vbCrLf & vbCrLf & "GOALS: " & [cChar].Goals
        txtCharDesc.Text = txtCharDesc.Text & vbCrLf & vbCrLf & "BIO: " & [cChar].Bio
        txtCharDesc.Text = txtCharDesc.Text & vbCrLf & vbCrLf & "Double-click to edit this information"

        txtCharNotes.Text = "NOTES: " & [cChar].Notes
        txtCharNotes.Text = txtCharNotes.Text & vbCrLf & vbCrLf & "Double-click to edit this information"

        lblViewpointChar.Text = [cChar].Title
        lblFullName.Text = [cChar].FullName

        [cChar] = Nothing

CleanUp:
        On Error GoTo 0
        Exit Sub

L0:
        ' If CharByID gives no character, each failing member access is logged and skipped through
        ' Resume Next.
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub ResetFontColour(ByRef RTFBox As RichTextBox)
        Try
            RTFBox.SuspendLayout()
            SuppressSnapshot = True
            ' Selects all of the text so that FGColour replaces any colours left over from pasted
            ' or loaded content.
            RTFBox.Select(0, RTFBox.Text.Length)
            RTFBox.SelectionColor = FGColour
            RTFBox.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressSnapshot = False
        RTFBox.ResumeLayout()
    End Sub

    Private Sub DisplayTabIcons()
    End Sub

    'Word count timer
    Private Sub ResetWCTimer()
        ' Restarting the timer pushes its tick back a full interval. With the 3000 ms interval set
        ' in StartWCTimer, the word count runs only after 3 seconds without a reset.
        TimerWC.Stop()
        TimerWC.Start()
    End Sub

    Private Sub StartWCTimer()
        TimerWC.Interval = 3000
        TimerWC.Start()
    End Sub

    Private Sub StopWCTimer()
        TimerWC.Stop()
    End Sub

    Private Sub StartBackupTimer()
        ' 60000 ms, so the backup timer ticks once a minute while it runs.
        TimerBackup.Interval = 60000
        TimerBackup.Start()
    End Sub

    Private Sub StopBackupTimer()
        TimerBackup.Stop()
    End Sub

    Private Sub FindVPInCombo()
        SuppressComboChange = True
        Try
            ' Selects the scene's stored viewpoint without refilling the combo, unlike
            ' FillVPCombo.
            cCombo.FindIDinCombo(cProject.SceneByID(LocalScID).ViewPointID, cmbViewpoint)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressComboChange = False
    End Sub

    Private Sub ReadFontBarSetting()
        Try
            If cSettings.sGet("HideFontBar", False) = True Then
                HideFontBarToolStripMenuItem1.Checked = True
                ToolStripFontbar.Visible = False
            Else
                HideFontBarToolStripMenuItem1.Checked = False
                ToolStripFontbar.Visible = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ReadDateModeSetting()
        'Choose which date fields to show
        If cSettings.sGet("DefaultToSpecificDate", False) Then ShowSpecificDateFrame() Else ShowDHMFrame()
    End Sub

    Private Sub ReadAllowTabsSetting()
        'Allow tabs
        If cSettings.sGet("AllowTabsInEditor", False) Then
            AllowTABInEditorWindowToolStripMenuItem.Checked = True
            AllowTabsInEditor = True
        Else
            AllowTABInEditorWindowToolStripMenuItem.Checked = False
            AllowTabsInEditor = False
        End If
        ' With AcceptsTab True, the Tab key inserts a tab into txtMain instead of moving focus to
        ' the next control.
        txtMain.AcceptsTab = AllowTabsInEditor
    End Sub

    Private Sub FillCombos()
        'Setup everything to do with controls
        SuppressSnapshot = True
        Try
            'Initialize
            cLog.AddAction("Started Fill Combos", "", "")
            FillFieldCombos()
            'Fill status combo
            FillStatusCombo()
            'Fill the time combos
            If cmbMinute.Items.Count = 0 Then
                FillTimeCombos()
            End If
            TimerFillFontCombo.Start()
            cLog.AddAction("Finished Fill Combos", "", "")
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        SuppressSnapshot = False
    End Sub

    ''' <summary>
    ''' Needs SetupControlArrays to have run first. Otherwise the arrays are Nothing, and the
    ''' resulting exception is logged, leaving the combos empty.
    ''' </summary>
    Private Sub FillFieldCombos()
        Dim i As Integer

        SuppressComboChange = True
        Try
            'Set up field combos 1-10 for each field
            For i = 0 To 3
                cLog.AddAction("Setting up field combo " & i + 1, "", "")
                cmbFieldVal(i).Items.Clear()
                For x As Integer = 1 To 10
                    cmbFieldVal(i).Items.Add(CStr(x))
                Next
                ' Index 0 is the value "1", so each field starts at its lowest rating.
                cmbFieldVal(i).SelectedIndex = 0
                cmbFieldVal(i).Tag = i
            Next

            'Set the field labels
            For i = 1 To 4
                cLog.AddAction("Setting field label " & i & " to " & cProject.FieldTitle(i), "", "")
                ' Project field titles are numbered 1 to 4, but the labels are held in a 0-based
                ' array, so FieldTitle(1) goes to lblFieldTitle(0).
                lblFieldTitle(i - 1).Text = cProject.FieldTitle(i) & ":"
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressComboChange = False
    End Sub

    Public Sub ReadEditorSettings()
        ' Guards against the method being entered again while it runs. The flag is cleared at the
        ' end, so later separate calls still go through.
        If frmEditorEditorSettingsReadComplete = True Then Exit Sub
        frmEditorEditorSettingsReadComplete = True

        'Reset form to stored setting
        Try
            cLog.AddAction("Reading Editor Settings", "", "")
            cSettings.ReadWindowSettings("Editor", Me, True)
            'Horizontal divider
            Dim newEditorSplit As Integer = CInt(cSettings.sGet("EditorWindowHSplit", TableLayoutMainDetails.Height))
            ' Clamps the stored split. For example, with a form 800 high a stored 500 becomes 400,
            ' and with a panel 300 high a stored 100 is raised to 150.
            If newEditorSplit > Me.Height / 2 Then
                newEditorSplit = Me.Height / 2
            ElseIf newEditorSplit < TableLayoutMainDetails.Height / 2 Then
                newEditorSplit = TableLayoutMainDetails.Height / 2
            End If
            ' Setting Dock back to Fill after None makes txtDesc dock again before the panel
            ' height changes.
            txtDesc.Dock = DockStyle.None
            txtDesc.Dock = DockStyle.Fill
            TableLayoutMainDetails.Height = newEditorSplit

        Catch

        End Try
        Try
            'Editor maxed?
            Maxed = cSettings.sGet("EditorMaxed", False)
            'Font setting
            cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))

            'New stuff
            RefreshSettings()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        frmEditorEditorSettingsReadComplete = False
    End Sub

    Private Sub SetupControlArrays()
        Dim i As Integer

        Try
            cLog.AddAction("Setting up control arrays", System.Reflection.MethodBase.GetCurrentMethod)
            'Combos
            cmbFieldVal = New ComboBox() {cmbField0, cmbField1, cmbField2, cmbField3}
            'Label
            lblFieldTitle = New Label() {lblField0, lblField1, lblField2, lblField3}
            'Set tags for easy access later
            For i = 0 To 3
                'Labels
                lblFieldTitle(i).Tag = i
                'Combos
                cmbFieldVal(i).Tag = i
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillTimeCombos()
        Dim i As Integer

        SuppressComboChange = True
        Try
            If cmbHour.Items.Count = 0 Then
                cmbHour.Items.Clear()
                cmbLastsHours.Items.Clear()
                For i = 0 To 23
                    cmbHour.Items.Add(CStr(i))
                    cmbLastsHours.Items.Add(CStr(i))
                Next
                cmbHour.SelectedIndex = 0
                cmbLastsHours.SelectedIndex = 0
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            If cmbMinute.Items.Count = 0 Then
                cmbMinute.Items.Clear()
                cmbLastsMinutes.Items.Clear()
                For i = 0 To 59
                    ' Minutes are padded to two digits, so 5 appears as "05". Hours are listed
                    ' without padding.
                    cmbMinute.Items.Add(Format(i, "00"))
                    cmbLastsMinutes.Items.Add(Format(i, "00"))
                Next
                cmbMinute.SelectedIndex = 0
                cmbLastsMinutes.SelectedIndex = 0
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressComboChange = False
    End Sub

    Private Sub FillHighlightMenu()
        Dim i As Integer
        Dim cColour As Color

        Try
            'Clear previous values
            While tsmHighlight.DropDownItems.Count > 2
                tsmHighlight.DropDownItems.RemoveAt(0)
            End While
        Catch

        End Try

        'Add custom highlights
        Try
            i = 0
            ' Reads HighlightColour1, HighlightColour2 and so on until a key gives Color.Empty. A
            ' missing number ends the list even if higher numbers are stored.
            Do
                i += 1
                cColour = cSettings.sGet("HighlightColour" & i, Color.Empty)
                If cColour = Color.Empty Then Exit Do
                AddHighlightTSM(cColour)
            Loop Until cColour = Color.Empty
        Catch

        End Try

        'Standard colours
        Try
            ' When no custom colour is stored, yellow is added so the menu always has at least one
            ' highlight.
            If tsmHighlight.DropDownItems.Count <= 2 Then AddHighlightTSM(Color.Yellow)
        Catch

        End Try
    End Sub

    Private Sub AddHighlightTSM(ByVal NewColour As Color)
        Dim cTSM As ToolStripMenuItem
        Dim cBitMap As Bitmap
        Try
            cTSM = New ToolStripMenuItem
            ' The colour is stored as an ARGB integer in Tag, where HighlightClicked can read it
            ' back.
            cTSM.Tag = NewColour.ToArgb

            'Create colour image for tsm
            cBitMap = New Bitmap(16, 16, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
            Dim G As Graphics = Graphics.FromImage(cBitMap)
            G.Clear(NewColour)
            cTSM.Image = cBitMap
            G.Dispose()

            'Add settings
            cTSM.Text = "Highlight " & tsmHighlight.DropDownItems.Count - 1

            'Add to menu
            If tsmHighlight.DropDownItems.Count = 2 Then
                tsmHighlight.DropDownItems.Insert(0, cTSM)
            Else
                ' Inserting at Count - 2 places the new entry just above the two fixed items, so
                ' the colours stay in the order they were read.
                tsmHighlight.DropDownItems.Insert(tsmHighlight.DropDownItems.Count - 2, cTSM)
            End If

            'Add event handler
            AddHandler cTSM.Click, AddressOf HighlightClicked
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillStatusCombo()
        Try
            SuppressComboChange = True
            cmbStatus.Items.Clear()
            ' Starts at 1, so StatusNames(0) never appears and combo index i - 1 stands for status
            ' i.
            For i = 1 To StatusNames.Length - 1
                cmbStatus.Items.Add(cLang.GetTranslation(StatusNames(i)))
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressComboChange = False
    End Sub

#End Region
    
    Private Sub tsbBold_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles tsbBold.Click
        ' The flag is raised for the duration of the formatting call and cleared afterwards.
        SuppressSnapshot = True
        MarkSelectionBold()
        SuppressSnapshot = False
    End Sub

    Private Sub tsbItalic_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles tsbItalic.Click
        SuppressSnapshot = True
        MarkSelectionItalic()
        SuppressSnapshot = False
    End Sub

    Private Sub tsbUnderline_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles tsbUnderline.Click
        SuppressSnapshot = True
        MarkSelectionUnderline()
        SuppressSnapshot = False
    End Sub

    Private Sub tsmEditListItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmEditListItem.Click
        Dim lv As ListView

        Try
            'Determine clicked list
            lv = WhichListClicked(sender)
            If lv.Equals(ListCharUsed) Then
                'Char list clicked
                EditSelectedCharacter(ListCharUsed)
            ElseIf lv.Equals(ListCharAll) Then
                EditSelectedCharacter(ListCharAll)
            ElseIf lv.Equals(ListLocUsed) Then
                'Locs edited/added in Edit Lists window
                EditSelectedLocation(ListLocUsed)
            ElseIf lv.Equals(ListLocAll) Then
                'Editing selected loc in locs in scene box removes the loc from the scene, which would be strange
                EditSelectedLocation(ListLocAll)
            ElseIf lv.Equals(listItemsUsed) Then
                EditSelectedItem(listItemsUsed)
            ElseIf lv.Equals(ListItemsAll) Then
                EditSelectedItem(ListItemsAll)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#Region "Drag and drop"
    Private Sub ListCharUsed_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListCharUsed.DoubleClick
        EditSelectedCharacter(ListCharUsed)
    End Sub

    Private Sub ListCharUsed_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListCharUsed.DragDrop
        AddToUsedList(ListCharUsed, e, True, False, False)
    End Sub

    Private Sub ListCharUsed_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListCharUsed.DragOver

        'Bug out if it was any other kind of drag/drop
        If Me.DraggingChar = False Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        If e.Data.GetDataPresent(DataFormats.StringFormat, False) = True Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub ListCharUsed_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListCharUsed.ItemDrag
        ' Drags are started only with the left mouse button.
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        'Start drag even it either list
        Try
            DragStart(ListCharUsed, DraggingChar, DragDropEffects.Move)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

    Private Sub ListCharPresent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListCharUsed.SelectedIndexChanged
        Dim SelectedCharID As Integer

        ' Ignored while combos and lists are being filled, so programmatic selection does not
        ' redraw the character panel.
        If SuppressComboChange Then Exit Sub

        SelectedCharID = SelectedID(ListCharUsed)
        DisplayCharacter(SelectedCharID)
    End Sub

    Private Sub ctxListsRC_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxListsRC.Opening
        Dim lv As ListView

        Try
            'Detemine clicked list
            lv = CType(CType(sender, ContextMenuStrip).SourceControl, ListView)
            ' Tag 0 marks the scene's character list, and Tag 1 marks any other list.
            If lv.Equals(ListCharUsed) Then
                'Char list clicked
                tsmEditListItem.Tag = 0
            Else
                'Non-char list clicked
                tsmEditListItem.Tag = 1
            End If

            'Disable edit item option if box empty
            If lv.Items.Count = 0 Then tsmEditListItem.Enabled = False Else tsmEditListItem.Enabled = True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Private Sub ctxBGColour_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ctxBGColour.Click, SetBackgroundColourToolStripMenuItem.Click
        ChooseBGColour()
    End Sub

    Private Sub ctxFGColour_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ctxFGColour.Click, SetFontColourToolStripMenuItem.Click
        ChooseFGColour()
    End Sub

    Private Sub ctxThesLookup_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ctxThesLookup.Click
        Dim lookupAddress As String = cSettings.sGet("ThesaurusURL", "http://thesaurus.reference.com/search?q=@@@")

        'Renew settings date to prevent auto deletion
        cSettings.sSet("ThesaurusURL", lookupAddress)

        'Look up the currently selected word in the thesaurus
        WordLookup(lookupAddress)
    End Sub

    Private Sub ctxDictLookup_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ctxDictLookup.Click
        Dim lookupAddress As String = cSettings.sGet("DictionaryURL", "http://dictionary.reference.com/search?q=@@@")

        'Renew settings date to prevent auto deletion
        cSettings.sSet("DictionaryURL", lookupAddress)

        'Look up the currently selected word in the dictionary
        WordLookup(lookupAddress)
    End Sub

    Private Sub ctxAddToDict_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ctxAddToDict.Click
        Dim tmp As String

        Try
            tmp = txtMain.SelectedText
            ' Punctuation is cleaned from the selection and surrounding spaces are trimmed before
            ' the word is stored. SpellCheck is then run again over the text.
            cSpell.CleanPunctuation(tmp)
            tmp = Trim(tmp)
            cSpell.AddWordToCustomDict(tmp)
            SpellCheck(True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
