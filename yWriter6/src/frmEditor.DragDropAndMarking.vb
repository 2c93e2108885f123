' Handles the scene editor's item drag and drop, text-marking toggles, clipboard and alignment
' buttons, window tiling and settings reload. Items are dragged between ListItemsAll and
' listItemsUsed: the drag effect chosen when a drag starts is the one each list's DragOver offers
' and each DragDrop accepts, so the two lists only take drops coming from each other. Highlight
' toggles write their setting first and then re-render the main text through a temporary
' RichTextBox. Changes to settings or to the scene are followed by raising SettingsChanged with
' LocalScID or by saving the scene.
Imports yW5Lib
Imports Lorbeto
Imports SJVars.clsShared

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A drop onto the used list always runs as an item drop, so only the IsItem branch of
    ''' AddToUsedList is reached from here.
    ''' </summary>
    Private Sub listItemsUsed_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles listItemsUsed.DragDrop
        Call AddToUsedList(listItemsUsed, e, False, False, True)
    End Sub

    ''' <summary>
    ''' Adds every dropped ID to the current scene and saves the scene once at the end. It only acts
    ''' when e.Effect is Copy, which is the effect ListItemsAll gives when a drag starts and
    ''' listItemsUsed_DragOver offers. For example, dropped strings {"4", "7"} with IsItem set
    ''' become AddItemByID(4) and AddItemByID(7), then one Save.
    ''' </summary>
    Private Sub AddToUsedList(ByRef aList As ListView, ByVal e As System.Windows.Forms.DragEventArgs, IsChar As Boolean, IsLoc As Boolean, IsItem As Boolean)
        Try
            If e.Effect = DragDropEffects.Copy Then
                ' Setting the effect to None inside DragDrop makes None the result that the
                ' source's DoDragDrop call gets back.
                e.Effect = DragDropEffects.None
                Dim dString As String() = e.Data.GetData(DataFormats.StringFormat)
                Dim Item, iID As Integer
                Dim s As clsScene = cProject.SceneByID(LocalScID)
                For Item = 0 To dString.Length - 1 Step 1
                    ' Each string is converted to Integer implicitly. Text that is not numeric
                    ' throws, the Catch below logs it, and Save is skipped, so IDs already added
                    ' earlier in the loop are left unsaved.
                    iID = dString(Item)
                    If IsChar Then
                        s.AddCharByID(iID)
                        ' FindVPInCombo runs after every character change, but not after location
                        ' or item changes.
                        FindVPInCombo()
                    ElseIf IsLoc Then
                        s.AddLocationByID(iID)
                    ElseIf IsItem Then
                        s.AddItemByID(iID)
                    End If
                Next Item
                s.Save()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of AddToUsedList for drops back onto an "all" list. It only acts on the Move effect
    ''' that a drag started from listItemsUsed carries. Its branch order tests IsItem before IsLoc,
    ''' which makes no difference because callers set only one flag.
    ''' </summary>
    Private Sub RemoveFromScene(ByVal e As System.Windows.Forms.DragEventArgs, IsChar As Boolean, IsLoc As Boolean, IsItem As Boolean)
        Try
            If e.Effect = DragDropEffects.Move Then
                Dim dString As String() = e.Data.GetData(DataFormats.StringFormat)
                Dim Item, iID As Integer
                Dim s As clsScene = cProject.SceneByID(LocalScID)
                For Item = 0 To dString.Length - 1 Step 1
                    iID = dString(Item)
                    If IsChar Then
                        s.RemoveCharByID(iID)
                        FindVPInCombo()
                    ElseIf IsItem Then
                        s.RemoveItemByID(iID)
                    ElseIf IsLoc Then
                        s.RemoveLocationByID(iID)
                    End If
                Next Item
                s.Save()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub listItemsUsed_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles listItemsUsed.DragOver
        ' Any drag that DraggingItem does not mark is refused, so text or files dragged from
        ' outside the form cannot be dropped here. The same flag is passed to DragStart when a
        ' drag begins.
        If Not DraggingItem Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' The Copy effect set here is the value AddToUsedList checks before it adds anything.
        If e.Data.GetDataPresent(DataFormats.StringFormat, False) = True Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
        End If
    End Sub

    Private Sub listItemsUsed_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles listItemsUsed.ItemDrag
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Try
                ' Starting with Move pairs this drag with ListItemsAll_DragOver and
                ' RemoveFromScene, which both use Move.
                Call DragStart(listItemsUsed, DraggingItem, DragDropEffects.Move)
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End If
    End Sub

    Private Sub ListItemsAll_DoubleClick(sender As Object, e As System.EventArgs) Handles ListItemsAll.DoubleClick
        Call EditSelectedItem(ListItemsAll)
    End Sub

    Private Sub ListItemsAll_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListItemsAll.DragDrop
        ' A drop onto the all-items list removes the dropped items from the scene instead of
        ' adding them.
        Call RemoveFromScene(e, False, False, True)
    End Sub

    Private Sub ListItemsAll_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListItemsAll.DragOver
        If Not DraggingItem Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        If e.Data.GetDataPresent(DataFormats.StringFormat, False) = True Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub ListItemsAll_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListItemsAll.ItemDrag
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Try
                ' Starting with Copy pairs this drag with listItemsUsed_DragOver and
                ' AddToUsedList, which both use Copy.
                Call DragStart(ListItemsAll, DraggingItem, DragDropEffects.Copy)
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End If
    End Sub

    Private Sub txtMain_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtMain.LinkClicked
        ' In either full-screen mode the form is topmost, so it stops being topmost before the
        ' link opens. TopMost is not turned back on in this method.
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked = True Or FullScreenEditorToolStripMenu.Checked = True Then
            Me.TopMost = False
        End If
        cWWW.WebSiteVisit(e.LinkText)
    End Sub

    Private Sub StatusRatingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatusRatingsToolStripMenuItem.Click
        cLang.TransMsgBox("You can rate four aspects of this scene from 1 (low) to 10 (high). You can also set the scene's status. (Rename these variables on the Project Settings form.)")
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles tssStrikeThru.Click
        ' SuppressSnapshot is set only while the strikethrough is applied. Afterwards it is set to
        ' False, not restored to whatever value it had before.
        SuppressSnapshot = True
        Call MarkSelectionStrikethrough()
        SuppressSnapshot = False
    End Sub

    Private Sub mnuMarkKnownLocations_Click(sender As Object, e As EventArgs) Handles mnuMarkKnownLocations.Click
        ' The check mark is flipped by hand and then stored. The matching re-render either clears
        ' or adds colour, based on the new check state.
        If mnuMarkKnownLocations.Checked = True Then
            mnuMarkKnownLocations.Checked = False
            cSettings.sSet("HighlightLocations", False)
            Call ResetCharLocItemsAsNeeded()
        Else
            mnuMarkKnownLocations.Checked = True
            cSettings.sSet("HighlightLocations", True)
            Call HighlightCharLocItemsIfNeeded()
        End If
        ' Listeners receive this editor's scene ID so they can tell which editor changed the
        ' setting.
        RaiseEvent SettingsChanged(LocalScID)
    End Sub

    Private Sub mnuMarkKnownItems_Click(sender As Object, e As EventArgs) Handles mnuMarkKnownItems.Click
        If mnuMarkKnownItems.Checked = True Then
            mnuMarkKnownItems.Checked = False
            cSettings.sSet("HighlightItems", False)
            Call ResetCharLocItemsAsNeeded()
        Else
            mnuMarkKnownItems.Checked = True
            cSettings.sSet("HighlightItems", True)
            Call HighlightCharLocItemsIfNeeded()
        End If
        RaiseEvent SettingsChanged(LocalScID)
    End Sub

    Sub mnuChar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMarkKnownChar.Click
        If mnuMarkKnownChar.Checked = True Then
            mnuMarkKnownChar.Checked = False
            cSettings.sSet("HighlightChar", False)
            Call ResetCharLocItemsAsNeeded()
        Else
            mnuMarkKnownChar.Checked = True
            cSettings.sSet("HighlightChar", True)
            Call HighlightCharLocItemsIfNeeded()
        End If
        RaiseEvent SettingsChanged(LocalScID)
    End Sub

    ''' <summary>
    ''' Copies the main text's RTF into a temporary RichTextBox, colours the character, location and
    ''' item names for each ticked menu, then copies the result back with CopyTextBoxToMain. Working
    ''' on the copy means the visible box is only replaced once. Each stage has its own Try, so a
    ''' failed highlight still lets the copy back go ahead.
    ''' </summary>
    Private Sub HighlightCharLocItemsIfNeeded()
        Dim rTmp As New RichTextBox
        Try
            rTmp.Rtf = cRTF.GetRTF(txtMain)
            rTmp.SuspendLayout()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Try
            If mnuMarkKnownChar.Checked Then
                Call HighlightCharacters(rTmp, CharColour)
            End If
            If mnuMarkKnownLocations.Checked Then
                Call HighlightLocations(rTmp, LocationsColour)
            End If
            If mnuMarkKnownItems.Checked Then
                Call HighlightItems(rTmp, ItemsColour)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Try
            rTmp.Select(0, 0)
            rTmp.ResumeLayout()
            Call CopyTextBoxToMain(rTmp)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            ' The Finally block still disposes rTmp after this Exit Sub.
            Exit Sub
        Finally
            rTmp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Recolours only the categories whose menu is unticked, using FGColour. Categories that are
    ''' still ticked keep their highlight, so turning one toggle off leaves the others in place.
    ''' Unlike the highlight routine, a failure while loading the RTF is not logged.
    ''' </summary>
    Private Sub ResetCharLocItemsAsNeeded()
        Dim rTmp As New RichTextBox
        Try
            rTmp.Rtf = cRTF.GetRTF(txtMain)
            rTmp.SuspendLayout()
        Catch ex As Exception
        End Try
        Try
            If Not mnuMarkKnownChar.Checked Then
                Call HighlightCharacters(rTmp, FGColour)
            End If
            If Not mnuMarkKnownLocations.Checked Then
                Call HighlightLocations(rTmp, FGColour)
            End If
            If Not mnuMarkKnownItems.Checked Then
                Call HighlightItems(rTmp, FGColour)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Try
            rTmp.Select(0, 0)
            rTmp.ResumeLayout()
            Call CopyTextBoxToMain(rTmp)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Exit Sub
        Finally
            rTmp.Dispose()
        End Try
    End Sub

    Private Sub ResetFind(ByVal HideReplace As Boolean)
        Try
            ' The same flag is passed for both parameters of ResetControls.
            Find.ResetControls(HideReplace, HideReplace)
        Catch ex As Exception
            ' If resetting the controls throws, the Find form is replaced with a new frmFind built
            ' from cLog.
            Find = New Lorbeto.frmFind(cLog)
        End Try
    End Sub

    Private Sub FindPrev()
        Try
            ' With no search string yet, the find form opens instead of searching. Any exception
            ' from either path is swallowed.
            If CurrentSearchString = "" Then
                ShowFind(True)
            Else
                FindPrev(CurrentSearchString, CurrentSensitive)
            End If
        Catch
        End Try
    End Sub

    Private Sub ctxRC_Closed(sender As System.Object, e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles ctxRC.Closed
        ' Brings back the topmost state that ctxRC_Opening drops, so in full-screen mode the
        ' context menu is not hidden behind the form.
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked = True Or FullScreenEditorToolStripMenu.Checked = True Then
            Me.TopMost = True
        End If
    End Sub

    Private Sub ctxRC_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ctxRC.Opening
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked = True Or FullScreenEditorToolStripMenu.Checked = True Then
            Me.TopMost = False
        End If
    End Sub

    Private Sub KeyboardShortcutsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles KeyboardShortcutsToolStripMenuItem.Click
        MsgBox("Ctrl-a - Select all, Ctrl-c - Copy, Ctrl-x - Cut, Ctrl-v - Paste" + vbCrLf + _
               "Ctrl-z - Undo (To last undo point, not last change)" + vbCrLf + _
               "Ctrl-s - Save, Ctrl-w - Close window" + vbCrLf + _
               "Ctrl-e - Center justify, Ctrl-r - Right justify, Ctrl-l - Left justify" + vbCrLf + _
               "Ctrl-f - Find, Ctrl-h - Find & replace, F3 - Find Next" + vbCrLf + _
               "Ctrl-b - Bold, Ctrl-i - Italics, Ctrl-u - Underline" + vbCrLf + _
               "Ctrl-1 - Single Spaced, Ctrl-2 - Double Spaced, Ctrl-5 - 1.5 Spaced" + vbCrLf + _
               "F11 - toggle full screen editor")
    End Sub

    Private Sub PrintProgress(ProgressString As String) Handles cPC.PrintProgress
        tssPrintStatus.Text = ProgressString
    End Sub

    Private Sub cmbFont_Click(sender As System.Object, e As System.EventArgs) Handles cmbFont.Click

    End Sub

    Private Sub cmbFontSize_Click(sender As System.Object, e As System.EventArgs) Handles cmbFontSize.Click

    End Sub

    Private Sub ClickableHyperlinksToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ClickableHyperlinksToolStripMenuItem.Click
        ' Both branches store the new value first and then call ResetClickableHyperlinks. That
        ' method reads the stored setting back, so the order matters.
        If ClickableHyperlinksToolStripMenuItem.Checked Then
            ClickableHyperlinksToolStripMenuItem.Checked = False
            cSettings.sSet("ClickableHyperlinks", False)
            Call ResetClickableHyperlinks()
        Else
            ClickableHyperlinksToolStripMenuItem.Checked = True
            cSettings.sSet("ClickableHyperlinks", True)
            Call ResetClickableHyperlinks()
        End If
        RaiseEvent SettingsChanged(LocalScID)
    End Sub

    Private Sub ResetClickableHyperlinks()
        Try
            ' The default of True applies when the setting has never been saved.
            txtMain.DetectUrls = cSettings.sGet("ClickableHyperlinks", True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub InsertLinkToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertLinkToolStripMenuItem.Click
        Try
            ' The browse starts in the folder used last time, or in My Documents the first time.
            Dim sPath As String = cSettings.sGet("FileBrowsePath", My.Computer.FileSystem.SpecialDirectories.MyDocuments)
            Dim sFile As String = cFileSel.AskForFilename("Select a file", sPath, "*.*")
            If Not sFile = "" Then
                ' Only runs when a file was chosen, so cancelling keeps the stored browse folder
                ' unchanged.
                cSettings.sSet("FileBrowsePath", cFile.PathOnly(sFile))
                sFile = Replace(sFile, "\", "/")
                sFile = "File:///" + sFile
                sFile = System.Web.HttpUtility.UrlPathEncode(sFile)
                txtMain.SelectedText = sFile
                txtMain.Refresh()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub DefaultsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DefaultsToolStripMenuItem.Click
        ' The default colours are set only in memory here. SaveColours is what writes them to the
        ' settings.
        CharColour = DefaultCharColour
        LocationsColour = DefaultLocationsColour
        ItemsColour = DefaultItemsColour
        Call SpellCheck(False)
    End Sub

    Private Sub tsmDefaultSpellColour_Click(sender As Object, e As EventArgs) Handles tsmDefaultSpellColour.Click
        ' As with the other colour defaults, the value is not saved to the settings here.
        Spellingcolour = DefaultSpellingcolour
        Call SpellCheck(False)
    End Sub

    ''' <summary>
    ''' Saves all four marking colours and tells listeners, using this editor's scene ID.
    ''' </summary>
    Private Sub SaveColours()
        Try
            cSettings.sSet("EditorCharColour", CharColour)
            cSettings.sSet("EditorLocationsColour", LocationsColour)
            cSettings.sSet("EditorItemsColour", ItemsColour)
            cSettings.sSet("EditorSpellingColour", Spellingcolour)
            RaiseEvent SettingsChanged(LocalScID)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Exposes the scene ID that this editor passes to cProject.SceneByID and to SettingsChanged.
    ''' </summary>
    Public ReadOnly Property ID As Integer
        Get
            ID = LocalScID
        End Get
    End Property

    ''' <summary>
    ''' Reloads every editor option from the settings and then applies them. FillHighlightMenu runs
    ''' outside the Try, so an exception there leaves the rest unread.
    ''' </summary>
    Public Sub RefreshSettings()
        Call FillHighlightMenu()
        Try
            CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked = cSettings.sGet("CapitaliseFirst", False)
            ' Each capitalisation flag is copied from its menu check, so the menu and the field
            ' always load the same value.
            CapitaliseFirst = CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked
            AlwaysCapitaliseIToolStripMenuItem.Checked = cSettings.sGet("CapitaliseI", False)
            CapitaliseI = AlwaysCapitaliseIToolStripMenuItem.Checked
            mnuSpellingOn.Checked = cSettings.sGet("AutoSpell", False)
            mnuMarkKnownChar.Checked = cSettings.sGet("HighlightChar", False)
            mnuMarkKnownLocations.Checked = cSettings.sGet("HighlightLocations", False)
            mnuMarkKnownItems.Checked = cSettings.sGet("HighlightItems", False)
            ClickableHyperlinksToolStripMenuItem.Checked = cSettings.sGet("ClickableHyperlinks", True)
            BGColour = cSettings.sGet("EditorBG5", SystemColors.Window)
            FGColour = cSettings.sGet("EditorFG5", SystemColors.WindowText)
            Spellingcolour = cSettings.sGet("EditorSpellingColour", DefaultSpellingcolour)
            CharColour = cSettings.sGet("EditorCharColour", DefaultCharColour)
            LocationsColour = cSettings.sGet("EditorLocationsColour", DefaultLocationsColour)
            ItemsColour = cSettings.sGet("EditorItemsColour", DefaultItemsColour)
            ' A stored indent that is not numeric makes CInt throw. The Catch then skips the Set
            ' calls that follow.
            CurrentIndent = CInt(cSettings.sGet("EditorIndent", 12))
            TypewriterSounds = cSettings.sGet("TypewriterSounds", False)
            TypewriterSoundsToolStripMenuItem.Checked = TypewriterSounds
            ' The Set calls come after every value has been loaded, so they see the new colours
            ' and indent.
            Call SetControlKeyUsage()
            Call ResetClickableHyperlinks()
            Call SetForeColour(FGColour)
            Call SetBackcolour()
            Call SpellCheck(False)
            Call SetIndent(txtMain)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub TypewriterSoundsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TypewriterSoundsToolStripMenuItem.Click
        ' The new value is the opposite of the check state before the click. It is stored first
        ' and then shown on the menu.
        If TypewriterSoundsToolStripMenuItem.Checked Then
            TypewriterSounds = False
        Else
            TypewriterSounds = True
        End If
        cSettings.sSet("TypewriterSounds", TypewriterSounds)
        TypewriterSoundsToolStripMenuItem.Checked = TypewriterSounds
    End Sub

    Private Sub optReaction_CheckedChanged(sender As Object, e As EventArgs) Handles optReaction.CheckedChanged
        ' Either option changing refreshes the goal labels.
        Call SetGoalsLabels()
    End Sub

    Private Sub optAction_CheckedChanged(sender As Object, e As EventArgs) Handles optAction.CheckedChanged
        Call SetGoalsLabels()
    End Sub

    Private Sub TiledEditorWindowsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TiledEditorWindowsToolStripMenuItem.Click
        ' Clears the full-screen checks but leaves the tiled check as it was, so the test below
        ' still reads its state from before the click.
        Call ResetFullScreenCheckmarks(eWindowStyle.Tiled)
        If TiledEditorWindowsToolStripMenuItem.Checked Then
            RaiseEvent TriggerUntiledWindows()
            TiledEditorWindowsToolStripMenuItem.Checked = False
        Else
            RaiseEvent TriggerTiledWindows()
            TiledEditorWindowsToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub ResetFullScreenCheckmarks(eStyle As eWindowStyle)
        ' Clears every window-style check except the one for eStyle. For example, Maximised clears
        ' MaximisedWithMargins and Tiled.
        If Not eStyle = eWindowStyle.Maximised Then
            FullScreenEditorToolStripMenu.Checked = False
        End If
        If Not eStyle = eWindowStyle.MaximisedWithMargins Then
            FullScreenEditorWithMarginsToolStripMenuItem.Checked = False
        End If
        If Not eStyle = eWindowStyle.Tiled Then
            TiledEditorWindowsToolStripMenuItem.Checked = False
        End If
    End Sub

    Public Sub TileWindow(X As Integer, Y As Integer, Width As Integer, Height As Integer)
        ' The tiled check is set and the tiled style applied before the window is given its size
        ' and position.
        TiledEditorWindowsToolStripMenuItem.Checked = True
        FullScreenEditor(eWindowStyle.Tiled)
        Me.Width = Width
        Me.Height = Height
        Me.Left = X
        Me.Top = Y
    End Sub

    Public Sub UntileWindow()
        Call NormalEditorWindow()
        ' Returns to the normal window, then reapplies the window settings stored under "Editor".
        cSettings.ReadWindowSettings("Editor", Me, True)
    End Sub

    Private Sub SetUnusedColours()
        ' The title and description get a caption colour and the indicator turns red.
        ' ResetUnusedColours only restores the two text boxes.
        txtTitle.BackColor = SystemColors.GradientActiveCaption
        txtDesc.BackColor = SystemColors.GradientActiveCaption
        lblUnusedIndicator.ForeColor = Color.Red
    End Sub

    Private Sub ResetUnusedColours()
        txtTitle.BackColor = SystemColors.Window
        txtDesc.BackColor = SystemColors.Window
    End Sub

    Private Sub AddSelectionAsNewCharacterToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddSelectionAsNewCharacterToolStripMenuItem.Click
        Dim t As String = txtMain.SelectedText
        ' Selections that are empty or only whitespace are ignored. The trimmed text becomes the
        ' title of the new character after the user confirms, and the project is then quick-saved.
        If Not t.Trim() = "" Then
            If MsgBox("This will create a new character called '" + t.Trim() + "'. Are you sure?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Dim c As New clsCharacter
                c.Title = t.Trim()
                cProject.AddChar(c)
                cProject.QuickSave()
            End If
        End If
    End Sub

    Private Sub CreateItemFromSelectionToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateItemFromSelectionToolStripMenuItem.Click
        Dim t As String = txtMain.SelectedText
        ' Same flow as adding a character, but creates an item.
        If Not t.Trim() = "" Then
            If MsgBox("This will create a new item called '" + t.Trim() + "'. Are you sure?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Dim c As New clsItem
                c.Title = t.Trim()
                cProject.AddItem(c)
                cProject.QuickSave()
            End If
        End If
    End Sub

    Private Sub CreateLocationFromSelectionToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateLocationFromSelectionToolStripMenuItem.Click
        Dim t As String = txtMain.SelectedText
        ' Same flow as adding a character, but creates a location.
        If Not t.Trim() = "" Then
            If MsgBox("This will create a new location called '" + t.Trim() + "'. Are you sure?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Dim c As New clsLocation
                c.Title = t.Trim()
                cProject.AddLocation(c)
                cProject.QuickSave()
            End If
        End If
    End Sub

    Private Sub tssSceneWordCount_Click(sender As System.Object, e As System.EventArgs) Handles tssSceneWordCount.Click

    End Sub

    Private Sub UndoCtrlZToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UndoCtrlZToolStripMenuItem.Click
        Call Undo()
    End Sub

    Private Sub RedoCtrlYToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RedoCtrlYToolStripMenuItem.Click
        Call Redo()
    End Sub

    Private Sub tsbCopy_Click(sender As System.Object, e As System.EventArgs) Handles tsbCopy.Click
        ' The RTF markup of the selection goes on the clipboard as plain text. tsbPaste_Click
        ' recognises the "\rtf" inside it, so formatting survives a copy and paste within the
        ' editor.
        Dim sClipboard As String = txtMain.SelectedRtf
        ' A snapshot is stored before the clipboard changes.
        Call StoreSnap(True)
        Clipboard.Clear()
        Clipboard.SetText(sClipboard)
    End Sub

    Private Sub tsbCut_Click(sender As System.Object, e As System.EventArgs) Handles tsbCut.Click
        ' Cut works the same way as copy. Any failure is swallowed, so the selection may be left
        ' in place.
        Dim sClipboard As String = txtMain.SelectedRtf
        Call StoreSnap(True)
        Try
            ' The clipboard is written before the selection is removed.
            Clipboard.Clear()
            Clipboard.SetText(sClipboard)
            txtMain.SelectedText = ""
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsbPaste_Click(sender As System.Object, e As System.EventArgs) Handles tsbPaste.Click
        If Clipboard.ContainsText Then
            Dim sClipboard As String = Clipboard.GetText
            Call StoreSnap(True)
            Try
                ' Clipboard text containing "\rtf" is inserted as RTF and anything else as plain
                ' text. Errors are ignored.
                If sClipboard.Contains("\rtf") Then
                    txtMain.SelectedRtf = sClipboard
                Else
                    txtMain.SelectedText = sClipboard
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub tsbLeftAlign_Click(sender As System.Object, e As System.EventArgs) Handles tsbLeftAlign.Click
        Try
            ' Any error from setting the alignment is ignored.
            txtMain.SelectionAlignment = HorizontalAlignment.Left
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsbAlignRight_Click(sender As System.Object, e As System.EventArgs) Handles tsbAlignRight.Click
        Try
            txtMain.SelectionAlignment = HorizontalAlignment.Right
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsbAlignCentre_Click(sender As System.Object, e As System.EventArgs) Handles tsbAlignCentre.Click
        Try
            txtMain.SelectionAlignment = HorizontalAlignment.Center
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsmAddListItem_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddListItem.Click
        ' The list clicked decides what to create. Each used list and its matching all list lead
        ' to the same add routine.
        Dim l As ListView = WhichListClicked(sender)
        If l.Equals(ListCharAll) Or l.Equals(ListCharUsed) Then
            modEditChar.AddNewChar(cProject)
        ElseIf l.Equals(ListLocAll) Or l.Equals(ListLocUsed) Then
            modEditLocation.AddNewLocation(cProject)
        ElseIf l.Equals(ListItemsAll) Or l.Equals(listItemsUsed) Then
            modEditItem.AddNewItem(cProject)
        End If
    End Sub

    Private Sub cmdClear_Click(sender As System.Object, e As System.EventArgs) Handles cmdClear.Click
        ' Clears both the image path and the image on display.
        txtImageFile.Text = ""
        Image2.Image = Nothing
    End Sub

    Private Sub TimerSpeed_Tick(sender As System.Object, e As System.EventArgs) Handles TimerSpeed.Tick
        ' More than 5 seconds since the last keypress resets the counters. Otherwise one more
        ' second of typing is counted. For example, a key pressed 6 seconds ago resets the
        ' counters, while one pressed 2 seconds ago adds 1 to WPSSeconds.
        If Now.Subtract(LastKeypress).TotalSeconds > 5 Then
            ResetSpeed()
        Else
            WPSSeconds += 1
        End If
        ' ShowSpeed runs on every tick, including just after a reset.
        ShowSpeed()
    End Sub

    Private Sub ResetSpeed()
        Try
            ' The speed display shows "--" and both counters go back to zero. Any error is
            ' ignored.
            tssSpeed.Text = "--"
            WPSWordsTyped = 0
            WPSSeconds = 0
        Catch
        End Try
    End Sub

End Class
