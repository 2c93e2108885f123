' Implements the editor form's event handling: moving selected text into the title or description,
' saving and closing, and stepping through scenes and chapters. It also handles dragging
' characters and keeps the form's combos and lists in step with project add, remove and save
' events. Whenever the code changes a combo or list selection itself, it raises
' SuppressComboChange first, so handlers that test the flag skip their reload. AddAllHandlers and
' RemoveAllHandlers subscribe and unsubscribe the same thirteen project events. The SavedScene
' handler calls RemoveAllHandlers once LocalScID is 0. Nearly every handler catches its own
' exceptions and passes them to cLog.AddAction instead of rethrowing.
Imports SJVars.clsShared

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the selected main text into the description box and deletes it from the main text;
    ''' with no selection nothing changes.
    ''' </summary>
    Private Sub ctxCutAsDesc_Click(sender As System.Object, e As System.EventArgs) Handles ctxCutAsDesc.Click
        Try
            If (txtMain.SelectionLength > 0) Then
                Dim SelText As String
                SelText = txtMain.SelectedText
                txtDesc.Text = SelText
                txtMain.SelectedText = ""
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Like the description move, but the selection first passes through cText.CRLFToSpaces and
    ''' then RemoveDblSpaces before it becomes the title.
    ''' </summary>
    Private Sub ctxCutAsTitle_Click(sender As System.Object, e As System.EventArgs) Handles ctxCutAsTitle.Click
        Try
            If (txtMain.SelectionLength > 0) Then
                Dim SelText As String
                SelText = txtMain.SelectedText
                SelText = cText.CRLFToSpaces(SelText)
                SelText = cText.RemoveDblSpaces(SelText)
                txtTitle.Text = SelText
                txtMain.SelectedText = ""
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ctxPaste_Click(sender As System.Object, e As System.EventArgs) Handles ctxPaste.Click
        PasteClipboardToWindow()
    End Sub

    Private Sub ctxCopy_Click(sender As System.Object, e As System.EventArgs) Handles ctxCopy.Click
        CopySelectedToClipboard()
    End Sub

    ''' <summary>
    ''' The clipboard is cleared before the new text is set. If SetText throws, the jump to Catch
    ''' skips the deletion, so the text stays in the editor and Dirty is left unchanged.
    ''' </summary>
    Private Sub ctxCut_Click(sender As System.Object, e As System.EventArgs) Handles ctxCut.Click
        Try
            If txtMain.SelectedText <> "" Then
                My.Computer.Clipboard.Clear()
                My.Computer.Clipboard.SetText(txtMain.SelectedText)
                txtMain.SelectedText = ""
                Dirty = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub cmdSave_Click(Sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Try
            SaveChanges(True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The word-count and backup timers are stopped and the controls disabled before saving, so
    ''' neither timer can fire while the form saves and closes. If any step throws, the remaining
    ''' steps, including ExitForm, are skipped and the error is only logged.
    ''' </summary>
    Private Sub cmdSaveAndExit_Click(Sender As System.Object, e As System.EventArgs) Handles cmdSaveAndExit.Click
        Try
            StopWCTimer()
            StopBackupTimer()
            DisableControls()
            SaveFormSettings()
            SaveChanges(False)
            ExitForm()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Steps back one scene; from the first scene of a chapter it moves to the previous chapter,
    ''' and from the first chapter it wraps to the last one.
    ''' </summary>
    Private Sub cmdPrev_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdPrev.Click
        If EditorDone Then Exit Sub

        Try

            ' A SelectedIndex of -1 (no scene selected) also takes the chapter branch.
            If cmbScene.SelectedIndex > 0 Then
                SuppressComboChange = True
                cmbScene.SelectedIndex -= 1
                SwitchScene()
                SuppressComboChange = False
            Else
                'chapter change needed
                SuppressComboChange = True
                If cmbChapter.SelectedIndex > 0 Then
                    cmbChapter.SelectedIndex -= 1
                Else
                    ' Example: with 3 chapters and chapter index 0 selected, the index becomes 2.
                    cmbChapter.SelectedIndex = cmbChapter.Items.Count - 1
                End If
                ' Here the flag is cleared before SwitchChapter runs, while in the scene branch
                ' above it stays raised through SwitchScene.
                SuppressComboChange = False
                SwitchChapter(False)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors cmdPrev. Past the last scene it advances a chapter, and past the last chapter it
    ''' wraps to index 0. With no scene selected (index -1) and at least one scene, the first branch
    ''' moves to index 0.
    ''' </summary>
    Private Sub cmdNext_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdNext.Click
        If EditorDone Then Exit Sub

        Try
            If cmbScene.SelectedIndex < cmbScene.Items.Count - 1 Then
                SuppressComboChange = True
                cmbScene.SelectedIndex += 1
                SwitchScene()
                SuppressComboChange = False
            Else
                'chapter change needed
                SuppressComboChange = True
                ' Layout of both combos stays suspended until SwitchChapter has refilled them, and
                ' is resumed only on the success path.
                cmbChapter.SuspendLayout()
                cmbScene.SuspendLayout()
                If cmbChapter.SelectedIndex < cmbChapter.Items.Count - 1 Then
                    cmbChapter.SelectedIndex += 1
                Else
                    cmbChapter.SelectedIndex = 0
                End If
                SuppressComboChange = False
                SwitchChapter(True)
                cmbChapter.ResumeLayout()
                cmbScene.ResumeLayout()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the RTF to store for the scene. It takes txtMain's RTF, applies the font name and
    ''' size from settings (defaults "Segoe UI" and 10), and loads the result into the hidden box
    ''' TBHidden. There the colour and indent are reset before the RTF is read back. If any step
    ''' throws, txtMain's unprocessed Rtf is returned instead.
    ''' </summary>
    Private Function CleanRTF() As String
        Dim RTFString As String
        RTFString = ""
        Try
            Dim FontName As String = cSettings.sGet("EditorFontName", "Segoe UI")
            ' CInt rounds half to even, so a stored size of 10.5 becomes 10 and 11.5 becomes 12.
            Dim FontSize As Integer = CInt(cSettings.sGet("EditorFontSize", 10.0F))
            Dim tmp As String = cRTF.GetRTF(txtMain)

            cRTF.ReplaceRTFFontName(tmp, FontName)
            cRTF.ReplaceRTFFontSize(tmp, FontSize)

            TBHidden.Rtf = tmp
            ResetFontColour(TBHidden)
            SetIndent(TBHidden)
            RTFString = cRTF.GetRTF(TBHidden)
        Catch ex As Exception
            RTFString = txtMain.Rtf
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return RTFString
    End Function

    ''' <summary>
    ''' Applies one font to the whole box and puts the caret back where it was. The caret restore
    ''' sits outside the Try, so it runs even when creating the font fails.
    ''' </summary>
    Private Sub SetFont(ByRef RTFBox As System.Windows.Forms.RichTextBox, ByVal Fontname As String, ByVal FontSize As Single)
        Dim CursorStartPosition As Integer
        CursorStartPosition = RTFBox.SelectionStart
        Try
            RTFBox.Select(0, RTFBox.Text.Length)
            RTFBox.Font = New System.Drawing.Font(Fontname, FontSize)
            RTFBox.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        RTFBox.SelectionStart = CursorStartPosition
    End Sub

    ''' <summary>
    ''' Returns the ID of the selected viewpoint item, or -1 when nothing is selected. If the cast
    ''' fails, the exception is swallowed and the initial 0 is returned.
    ''' </summary>
    Private Function CurrentVPID() As Integer
        CurrentVPID = 0
        Try
            If Me.cmbViewpoint.SelectedIndex >= 0 Then
                CurrentVPID = CType(cmbViewpoint.SelectedItem, Lorbeto.clsComboItem).ID
            Else
                CurrentVPID = -1
            End If
        Catch ex As Exception
        End Try
    End Function

    Private Sub ListCharAll_DoubleClick(sender As Object, e As System.EventArgs) Handles ListCharAll.DoubleClick
        EditSelectedCharacter(Me.ListCharAll)
    End Sub

    Private Sub ListCharAll_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListCharAll.DragDrop
        RemoveFromScene(e, True, False, False)
    End Sub

    ''' <summary>
    ''' Accepts a drop as Move only while DraggingChar is set and the data holds a string. If
    ''' DraggingChar is set but no string is present, e.Effect is left as the event supplied it.
    ''' </summary>
    Private Sub ListCharAll_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListCharAll.DragOver
        If Not DraggingChar Then
            e.Effect = DragDropEffects.None
        Else
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then
                e.Effect = DragDropEffects.Move
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only left-button drags start a drag; DragStart raises DraggingChar for the drag's duration
    ''' and offers a Copy effect.
    ''' </summary>
    Private Sub ListCharAll_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles ListCharAll.ItemDrag
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                DragStart(ListCharAll, DraggingChar, DragDropEffects.Copy)
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    Private Sub ListCharAll_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListCharAll.MouseClick

    End Sub

    ''' <summary>
    ''' Shows the newly selected character unless a programmatic selection change is under way.
    ''' </summary>
    Private Sub ListCharAll_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListCharAll.SelectedIndexChanged
        If Not SuppressComboChange Then
            Try
                Dim CharID As Integer = SelectedID(ListCharAll)
                DisplayCharacter(CharID)
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Packs the Tag strings of the selected items into an array sized to the selection (an empty
    ''' array when nothing is selected) and starts the drag. DraggingWhat is ByRef, so the caller's
    ''' flag stays True while DoDragDrop runs; DoDragDrop returns only when the drag ends, so
    ''' DragOver handlers see the flag during the drag.
    ''' </summary>
    Private Sub DragStart(ByRef SourceList As System.Windows.Forms.ListView, ByRef DraggingWhat As Boolean, ByVal Effect As DragDropEffects)
        Try
            Dim LVI As ListViewItem
            Dim IDs(SourceList.SelectedItems.Count - 1) As String
            Dim tmp As Integer = 0

            For Each LVI In SourceList.SelectedItems
                IDs(tmp) = CType(LVI.Tag, String)
                tmp += 1
            Next

            DraggingWhat = True
            DoDragDrop(New DataObject(DataFormats.StringFormat, IDs), Effect)
            DraggingWhat = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Refilling the chapter combo loses its selection, so the selected chapter's ID is saved first
    ''' and reselected afterwards. If nothing was selected, SelectedChID stays 0 and no reselection
    ''' happens.
    ''' </summary>
    Private Sub cProject_AddedNewChapter(ByVal ID As Integer)
        Try
            Dim SelectedChID As Integer

            If cmbChapter.SelectedIndex >= 0 Then SelectedChID = CType(cmbChapter.Items(cmbChapter.SelectedIndex), Lorbeto.clsComboItem).ID
            FillChapterCombo()
            SuppressComboChange = True
            If SelectedChID > 0 Then cCombo.FindIDinCombo(SelectedChID, cmbChapter)
            SuppressComboChange = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Handles added, removed and updated characters alike by rebuilding the highlights, the full
    ''' character list and the viewpoint combo.
    ''' </summary>
    Private Sub cProject_UpdatedChar(ID As Integer)
        Try
            HighlightCharLocItemsIfNeeded()
            cFill.FillAllCharList(cProject, ListCharAll, False)
            FillVPCombo(True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the full locations list; any error is discarded without logging.
    ''' </summary>
    Private Sub cProject_UpdatedLocation(ID As Integer)
        Try
            cFill.FillAllLocations(cProject, ListLocAll)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the full items list; any error is discarded without logging.
    ''' </summary>
    Private Sub cProject_UpdatedItem(ID As Integer)
        Try
            cFill.FillAllItems(cProject, ListItemsAll)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cProject_AddedNewScene(ByVal ID As Integer)
        cLog.AddAction("Project: New scene added", "", "")
        Try
            ' The scene combo lists only the displayed chapter's scenes, so it is refilled only
            ' when the new scene shares a chapter with LocalScID, and the displayed scene is then
            ' reselected.
            If cProject.SceneByID(ID).BelongsToChID = cProject.SceneByID(LocalScID).BelongsToChID Then
                'only change if scene to added to displayed chapter
                FillSceneCombo()
                SuppressComboChange = True
                cCombo.FindIDinCombo(LocalScID, cmbScene)
                SuppressComboChange = False
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the main text with another box's RTF. Undo history is cleared so the replaced text
    ''' cannot be undone back in. The caret position is kept through StorePos/RestorePos, and Dirty
    ''' is restored afterwards so that loading text does not count as an edit. ResumeLayout and the
    ''' Dirty restore sit outside the Try and run even if loading fails.
    ''' </summary>
    Private Sub CopyTextBoxToMain(ByRef RTF As System.Windows.Forms.RichTextBox)
        Dim WasDirty As Boolean

        WasDirty = Dirty
        Try
            txtMain.SuspendLayout()
            StorePos()
            txtMain.Rtf = cRTF.GetRTF(RTF)
            txtMain.ClearUndo()
            RestorePos()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        txtMain.ResumeLayout()
        Dirty = WasDirty
    End Sub

    Private Sub cProject_SavedScene(ByVal ID As Integer)
        Dim tmp As Lorbeto.clsComboItem

        ' A LocalScID of 0 means no scene is open, so the form detaches from every project event
        ' and ignores this save.
        If LocalScID = 0 Then
            'Scene has been closed, was used for bulk replace, so remove EH
            RemoveAllHandlers()
            Exit Sub
        End If

        Try
            'redo scene combo
            For Each tmp In cmbScene.Items
                If tmp.ID = ID Then tmp.Title = cProject.SceneByID(ID).Title
            Next

            If ID = LocalScID Then
                'scene on display has been saved
                tmp = CType(cmbChapter.SelectedItem, Lorbeto.clsComboItem)
                If tmp Is Nothing = False Then
                    ' If the saved scene now belongs to a chapter other than the one selected, the
                    ' chapter combo is rebuilt.
                    If cProject.SceneByID(ID).BelongsToChID <> tmp.ID Then
                        FillChapterCombo()
                    End If

                    ' A new local clsFillList is used here, shadowing any form-level cFill used
                    ' elsewhere in this class.
                    Dim cFill As New clsFillList
                    cFill.FillCharInScene(cProject, ListCharUsed, ID, False)
                    cFill.FillLocationsInScene(cProject, ListLocUsed, ID)
                    cFill.FillItemsInScene(cProject, listItemsUsed, ID)
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cProject_SavedChapter(ID As Integer)
        Dim tmp As Lorbeto.clsComboItem

        Try
            For Each tmp In cmbChapter.Items
                If tmp.ID = ID Then tmp.Title = cProject.ChapterByID(ID).Title
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' When known-character marking is on, the spell check is rerun so highlighting reflects the
    ''' saved character. The ListView lookups index by the character's ID string. If that key is
    ''' missing from ListCharAll, the lookup yields Nothing, and the resulting exception is logged.
    ''' ListCharUsed is checked with ContainsKey first.
    ''' </summary>
    Private Sub cProject_SavedChar(ByVal ID As Integer)
        Dim tmp As yW5Lib.clsCharacter

        Try
            If mnuMarkKnownChar.Checked Then SpellCheck(False)
            FillVPCombo(True)
            tmp = cProject.CharByID(ID)
            ListCharAll.Items(CStr(ID)).Text = tmp.Title
            ' Sub-item 1 holds the full name shown beside the title.
            ListCharAll.Items(CStr(ID)).SubItems(1).Text = tmp.FullName
            If ListCharUsed.Items.ContainsKey(CStr(ID)) Then ListCharUsed.Items(CStr(ID)).Text = tmp.Title
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the location's title in the full list and, if present, in the scene's used list,
    ''' looking both up by the ID string as key.
    ''' </summary>
    Private Sub cProject_SavedLocation(ByVal ID As Integer)
        Dim tmp As yW5Lib.clsLocation

        Try
            tmp = cProject.LocationByID(ID)
            ListLocAll.Items(CStr(ID)).Text = tmp.Title
            If ListLocUsed.Items.ContainsKey(CStr(ID)) Then ListLocUsed.Items(CStr(ID)).Text = tmp.Title
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as locations, for items.
    ''' </summary>
    Private Sub cProject_SavedItem(ByVal ID As Integer)
        Dim tmp As yW5Lib.clsItem

        Try
            tmp = cProject.ItemByID(ID)
            ListItemsAll.Items(CStr(ID)).Text = tmp.Title
            If listItemsUsed.Items.ContainsKey(CStr(ID)) Then listItemsUsed.Items(CStr(ID)).Text = tmp.Title
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Unsubscribes exactly the thirteen handlers AddAllHandlers adds; it does nothing when
    ''' cProject is Nothing.
    ''' </summary>
    Private Sub RemoveAllHandlers()
        Try
            If cProject Is Nothing = False Then
                RemoveHandler cProject.AddedNewChar, AddressOf cProject_UpdatedChar
                RemoveHandler cProject.AddedNewScene, AddressOf cProject_AddedNewScene
                RemoveHandler cProject.AddedNewChapter, AddressOf cProject_AddedNewChapter
                RemoveHandler cProject.AddedNewItem, AddressOf cProject_UpdatedItem
                RemoveHandler cProject.AddedNewLocation, AddressOf cProject_UpdatedLocation
                RemoveHandler cProject.RemovedChar, AddressOf cProject_UpdatedChar
                RemoveHandler cProject.RemovedItem, AddressOf cProject_UpdatedItem
                RemoveHandler cProject.RemovedLocation, AddressOf cProject_UpdatedLocation
                RemoveHandler cProject.SavedScene, AddressOf cProject_SavedScene
                RemoveHandler cProject.SavedChapter, AddressOf cProject_SavedChapter
                RemoveHandler cProject.SavedChar, AddressOf cProject_SavedChar
                RemoveHandler cProject.SavedItem, AddressOf cProject_SavedItem
                RemoveHandler cProject.SavedLocation, AddressOf cProject_SavedLocation
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Each call adds another subscription per event, so each call needs a matching
    ''' RemoveAllHandlers, or handlers would run more than once per event.
    ''' </summary>
    Private Sub AddAllHandlers()
        Try
            AddHandler cProject.AddedNewChar, AddressOf cProject_UpdatedChar
            AddHandler cProject.AddedNewScene, AddressOf cProject_AddedNewScene
            AddHandler cProject.AddedNewChapter, AddressOf cProject_AddedNewChapter
            AddHandler cProject.AddedNewItem, AddressOf cProject_UpdatedItem
            AddHandler cProject.AddedNewLocation, AddressOf cProject_UpdatedLocation
            AddHandler cProject.RemovedChar, AddressOf cProject_UpdatedChar
            AddHandler cProject.RemovedItem, AddressOf cProject_UpdatedItem
            AddHandler cProject.RemovedLocation, AddressOf cProject_UpdatedLocation
            AddHandler cProject.SavedChar, AddressOf cProject_SavedChar
            AddHandler cProject.SavedItem, AddressOf cProject_SavedItem
            AddHandler cProject.SavedLocation, AddressOf cProject_SavedLocation
            AddHandler cProject.SavedScene, AddressOf cProject_SavedScene
            AddHandler cProject.SavedChapter, AddressOf cProject_SavedChapter
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' An empty result from SelectAndCopyImage leaves the current image unchanged.
    ''' </summary>
    Private Sub cmdSelectImage_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdSelectImage.Click
        Dim FileChosen As String

        Try
            FileChosen = SelectAndCopyImage(cProject)
            If FileChosen <> "" Then
                txtImageFile.Text = FileChosen

                DisplayImage(cProject, txtImageFile.Text, Me.Picture1, Me.Image2, Me.tabImage)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' Outside the Try, so the tab's icon follows the file box's contents even when choosing
        ' the image failed.
        If txtImageFile.Text.Trim = "" Then
            Me.tabImage.ImageKey = ""
        Else
            Me.tabImage.ImageKey = "yw_Art_16.ico"
        End If
    End Sub

    ''' <summary>
    ''' Recolours all text, reapplies the background, then collapses the selection, which leaves the
    ''' caret at position 0.
    ''' </summary>
    Private Sub SetForeColour(ByVal Colour As Color)
        Try
            txtMain.Select(0, txtMain.Text.Length)
            txtMain.SelectionColor = Colour
            SetBackcolour()
            txtMain.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog result is not checked. Cancelling leaves ColorDialog1.Color at the old colour,
    ''' which is then stored and saved unchanged. SpellCheck reruns outside the Try so the new
    ''' colour is applied even if saving fails.
    ''' </summary>
    Private Sub SetSpellCheckColourToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SetSpellCheckColourToolStripMenuItem.Click
        Try
            ColorDialog1.Color = Spellingcolour
            ColorDialog1.FullOpen = True
            ColorDialog1.SolidColorOnly = True
            ColorDialog1.ShowDialog()
            Spellingcolour = ColorDialog1.Color
            SaveColours()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SpellCheck(False)
    End Sub

    ''' <summary>
    ''' Same flow as the spelling colour, for the character highlight colour.
    ''' </summary>
    Private Sub SetCharacterHighlightToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SetCharacterHighlightToolStripMenuItem.Click
        Try
            ColorDialog1.Color = CharColour
            ColorDialog1.FullOpen = True
            ColorDialog1.SolidColorOnly = True
            ColorDialog1.ShowDialog()
            CharColour = ColorDialog1.Color
            SaveColours()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SpellCheck(False)
    End Sub

    ''' <summary>
    ''' Same flow again, for the location highlight colour.
    ''' </summary>
    Private Sub SetLocationsColourToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SetLocationsColourToolStripMenuItem.Click
        Try
            ColorDialog1.Color = LocationsColour
            ColorDialog1.FullOpen = True
            ColorDialog1.SolidColorOnly = True
            ColorDialog1.ShowDialog()
            LocationsColour = ColorDialog1.Color
            SaveColours()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SpellCheck(False)
    End Sub

End Class
