' Handles the main form's right-click menus for the scene's character, item and location lists,
' drag and drop on the chapter and location lists, and several chapter, scene and note commands.
' Most handlers read the scene selection in ListScenes, change scenes and chapters through
' cProject, then save and refresh the affected list rows. Drag handling relies on shared form
' state: DraggingScene or DraggingChapter tells the drop handler what the string payload holds,
' and HighlightedChapter holds the drop highlight that several handlers invalidate. SuppressUpdate
' lets code change list selections without the selection handlers redrawing the detail panes.
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.VisualBasic.MsgBoxStyle
Imports SJVars.clsShared
Imports SJZip.mdlZipUtils
Imports Lorbeto
Imports Lorbeto.clsProgress
Imports yW5Lib.clsProject
Imports yW5Lib.modSubs
Imports yW2Lib.modCommon
Imports BelroZa.XMLClasses
Imports yW5Lib

Partial Friend Class frmMain
	Inherits Form

	''' <summary>
	''' Puts the project-notes panel into read-only viewing mode: the editors are locked and greyed,
	''' save and discard are off, and editing is allowed only when a note row has focus.
	''' </summary>
	Private Sub SetupNoteForDisplay()
		On Error GoTo ErrHandler

		tabProjectNotes.Text = cLang.GetTranslation("Project Notes")

		NewNoteToolStripMenuItem.Enabled = True

		' set up for viewing only
		txtNoteEditor.ReadOnly = True
		txtNoteTitle.ReadOnly = True

		' The Control background colour makes the locked note fields look different from the
		' editable state.
		txtNoteEditor.BackColor = SystemColors.Control
		txtNoteTitle.BackColor = SystemColors.Control

		cmdNewProjectNote.Enabled = True
		cmdSaveProjectNote.Enabled = False
		cmdDiscardProjectNote.Enabled = False
		ListNotes.Enabled = True

		If ListNotes.FocusedItem Is Nothing Then
			cmdEditProjectNote.Enabled = False
		Else
			cmdEditProjectNote.Enabled = True
		End If
		Exit Sub

ErrHandler:
		' Resume Next carries on with the statement after the failing one, so the remaining
		' buttons still get their states even if one assignment throws.
		cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
		Resume Next
	End Sub

	Private Sub ctxAddToSel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxAddToAllSel.Click
		Dim intItemSel As Integer
		Dim intctxSceneID As Integer
		Dim intRecordID As Integer
		Dim objScene As clsScene
		Dim lstRight As ListView

		' Returns early when no scene row has focus; the loop below then applies the records
		' selected in the clicked list to every selected scene.
		If ListScenes.FocusedItem Is Nothing Then Exit Sub
		On Error GoTo ErrHandler

		For Each objList As ListViewItem In ListScenes.SelectedItems
			intctxSceneID = objList.Tag
			objScene = cProject.SceneByID(intctxSceneID)

			' The clicked list decides the record type: the character lists add characters, the
			' item lists add items and the location lists add locations.
			lstRight = WhichListClicked(sender)

			For intItemSel = 0 To lstRight.SelectedItems.Count - 1
				intRecordID = lstRight.SelectedItems(intItemSel).Tag
				If lstRight.Equals(ListCharAll) Or lstRight.Equals(ListCharUsed) Then
					objScene.AddCharByID(intRecordID)
					' A scene with no viewpoint (ID zero or less) takes the first character added
					' as its viewpoint. For example, adding characters 4 and 7 to such a scene
					' makes 4 the viewpoint.
					If objScene.ViewPointID <= 0 Then objScene.SetViewpointByID(intRecordID)
				ElseIf lstRight.Equals(ListItemsAll) Or lstRight.Equals(ListItemsUsed) Then
					objScene.AddItemByID(intRecordID)
				ElseIf lstRight.Equals(ListLocAll) Or lstRight.Equals(ListLocUsed) Then
					objScene.AddLocationByID(intRecordID)
				End If
			Next
			' Refreshes this scene's row right away, so the columns reflect the new links before
			' the next scene is processed.
			UpdateListItemFromScene(objList, intctxSceneID)
		Next
		' The used lists show the displayed scene again.
		DisplaySelectedScene()
		Exit Sub

ErrHandler:
		' There is no Resume here, so after an error the scenes not yet processed stay unchanged
		' and DisplaySelectedScene is skipped.
		cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
	End Sub

	Private Sub ctxRemoveFromSel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxRemoveFromAllSel.Click
		Dim intScene As Integer
		Dim intRecordID As Integer

		If ListScenes.FocusedItem Is Nothing Then Exit Sub
		On Error GoTo ErrHandler

		' The records selected in the list that opened the menu are removed.
		Dim lstRight As ListView = WhichListClicked(sender)
		For Each ctx As ListViewItem In ListScenes.SelectedItems
			intScene = ctx.Tag
			' Every selected record is removed from every selected scene, and each scene is saved
			' after its removals.
			For Each lSel As ListViewItem In lstRight.SelectedItems
				intRecordID = lSel.Tag
				If lstRight.Equals(ListCharAll) Then
					cProject.SceneByID(intScene).RemoveCharByID(intRecordID)
				ElseIf lstRight.Equals(ListItemsAll) Then
					cProject.SceneByID(intScene).RemoveItemByID(intRecordID)
				ElseIf lstRight.Equals(ListLocAll) Then
					cProject.SceneByID(intScene).RemoveLocationByID(intRecordID)
				End If
			Next

			cProject.SceneByID(intScene).Save()
		Next

		' After the loop intScene holds the ID of the last selected scene, so the used-character
		' list is refilled for that scene.
		cFill.FillCharInScene(cProject, ListCharUsed, intScene, False)
		Exit Sub

ErrHandler:
		cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
	End Sub

	''' <summary>
	''' Opens the editor that matches the clicked used list; clicks on any other list do nothing.
	''' </summary>
	Private Sub ctxEdititem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxEditListItem.Click
		Dim lstRight As ListView

		lstRight = WhichListClicked(sender)

		If lstRight.Equals(ListCharUsed) Then
			EditSelectedCharacter(lstRight)
		ElseIf lstRight.Equals(ListItemsUsed) Then
			EditSelectedItem(lstRight)
		ElseIf lstRight.Equals(ListLocUsed) Then
			EditSelectedLocation(lstRight)
		End If

	End Sub

	Private Sub ctxRemoveFromScene_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxRemoveFromScene.Click
		Dim intItemSel As Integer
		Dim intCtxRemoveID As Integer
		Dim intCurScene As Integer
		Dim booChangedVP As Boolean

		Try
			intCurScene = DisplayedSceneID()
			' A DisplayedSceneID of zero means no scene is shown, so there is nothing to remove
			' from.
			If intCurScene = 0 Then Exit Sub
			' A scene that is open for editing elsewhere is left alone, so this change cannot
			' conflict with the open editor.
			If Locked(intCurScene) Then
				cLang.TransMsgBox("Cannot change scene, it's being edited.")
				Exit Sub
			End If

			Dim lstRight As ListView = WhichListClicked(sender)
			' Runs backwards because removing a row shifts the later selected indexes down; going
			' forwards would skip or overrun items.
			For intItemSel = lstRight.SelectedItems.Count - 1 To 0 Step -1
				intCtxRemoveID = Val(lstRight.SelectedItems(intItemSel).Tag)

				If lstRight.Equals(ListCharAll) Or lstRight.Equals(ListCharUsed) Then
					' Records whether the removed character was the viewpoint before removing it,
					' because the viewpoint has to be reassigned afterwards.
					If cProject.SceneByID(intCurScene).ViewPointID = intCtxRemoveID Then booChangedVP = True
					cProject.SceneByID(intCurScene).RemoveCharByID(intCtxRemoveID)
					lstRight.SelectedItems(intItemSel).Remove()
				ElseIf lstRight.Equals(ListItemsAll) Or lstRight.Equals(ListItemsUsed) Then
					cProject.SceneByID(intCurScene).RemoveItemByID(intCtxRemoveID)
				ElseIf lstRight.Equals(ListLocAll) Or lstRight.Equals(ListLocUsed) Then
					cProject.SceneByID(intCurScene).RemoveLocationByID(intCtxRemoveID)
				End If
			Next

			' If the viewpoint character was removed, the first remaining row of the
			' used-character list becomes the viewpoint; when the list is empty the viewpoint is
			' set to 0.
			If booChangedVP = True Then
				If lstRight.Items.Count > 0 Then
					cProject.SceneByID(intCurScene).SetViewpointByID(Val(ListCharUsed.Items(0).Tag))
				Else
					cProject.SceneByID(intCurScene).SetViewpointByID(0)
				End If
			End If

			cProject.SceneByID(intCurScene).Save()

		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub ctxSetVP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxSetVP.Click
		Dim intCurScene As Integer
		Dim intCharID As Integer

		Try
			intCurScene = DisplayedSceneID()
			intCharID = SelectedCharID(0)
			' A zero from either lookup means there is no displayed scene or no selected character
			' to act on.
			If intCurScene = 0 Or intCharID = 0 Then Exit Sub

			cProject.SceneByID(intCurScene).ChangeViewpointByID(intCharID)

		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub ctxListsRC_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ctxListsRC.Opening
		' Every entry is disabled first and then enabled to match the current state, so an empty
		' project leaves the whole menu disabled.
		cMenuSubs.DisableDropdownItems(ctxListsRC)

		If cProject.IsEmpty Then Exit Sub

		Try
			Dim lstRight As ListView = WhichListClicked(sender)
			' Edit needs a selected record; remove and set-viewpoint also need at least one
			' selected scene.
			If lstRight.SelectedItems.Count > 0 Then
				ctxEditListItem.Enabled = True

				If ListScenes.SelectedItems.Count > 0 Then
					ctxRemoveFromScene.Enabled = True
					ctxSetVP.Enabled = True
				End If
			End If

			' Set-viewpoint is shown only for the used-character list with a scene selected; when
			' that list holds just one character the entry is visible but disabled.
			ctxSetVP.Visible = False
			If lstRight.Equals(ListCharUsed) AndAlso ListScenes.SelectedItems.Count > 0 Then
				ctxSetVP.Visible = True

				If lstRight.Items.Count = 1 Then
					ctxSetVP.Enabled = False
				End If
			End If

		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub ctxAllRC_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ctxAllListsRC.Opening
		cMenuSubs.DisableDropdownItems(ctxAllListsRC)

		If cProject.IsEmpty Then Exit Sub

		Try
			' Adding a new record needs only a loaded project; adding to or removing from scenes
			' also needs selected scenes and selected records in the clicked list.
			tsmAddNewItem.Enabled = True

			If ListScenes.SelectedItems.Count > 0 Then
				If WhichListClicked(sender).SelectedItems.Count > 0 Then
					ctxAddToAllSel.Enabled = True
					ctxRemoveFromAllSel.Enabled = True
				End If
			End If
		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub ListChapters_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListChapters.DragDrop
		Dim intIndex As Integer
		Dim intNewChapter As Integer
		Dim intChapterBelongsTo As Integer
		Dim intScene As Integer

		Try
			If e.Effect <> DragDropEffects.Move Then Exit Sub
			' Invalidating the stored rectangle repaints that area and removes the drop highlight
			' before the drop is processed.
			If HighlightedChapter <> Rectangle.Empty Then ListChapters.Invalidate(HighlightedChapter)

			' The payload is read as a string array of IDs; each element is converted to Integer
			' when it is assigned.
			Dim indArray() As String = DirectCast(e.Data.GetData(DataFormats.StringFormat), String())
			If indArray.Length = 0 Then Exit Sub

			Dim intTarget As Point = ListChapters.PointToClient(New Point(e.X, e.Y))
			Dim objTarget As ListViewItem = ListChapters.GetItemAt(intTarget.X, intTarget.Y)
			' A drop on empty space below the rows is cancelled, because there is no target
			' chapter.
			If objTarget Is Nothing Then
				e.Effect = DragDropEffects.None
				Exit Sub
			End If
			intNewChapter = objTarget.Tag

			If DraggingScene Then
				' Each dragged scene is unlinked from its old chapter, linked to the target
				' chapter, pointed at the new chapter and stamped as updated.
				For intIndex = 0 To indArray.Length - 1
					intScene = indArray(intIndex)

					intChapterBelongsTo = cProject.SceneByID(intScene).BelongsToChID
					cProject.ChapterByID(intChapterBelongsTo).RemoveSceneByID(intScene)
					cProject.ChapterByID(intNewChapter).AddSceneID(intScene)

					cProject.SceneByID(intScene).BelongsToChID = intNewChapter
					cProject.SceneByID(intScene).MarkUpdated(Now)
				Next

				' intChapterBelongsTo holds the old chapter of the last scene in the loop, so that
				' chapter's row and the target's row are refreshed before the scene list and
				' progress display are rebuilt.
				If intChapterBelongsTo > 0 And intNewChapter > 0 Then
					Dim newItem As ListViewItem

					newItem = ListChapters.Items(CStr(intChapterBelongsTo))
					UpdateListItemFromChapter(newItem, intChapterBelongsTo)

					newItem = ListChapters.Items(CStr(intNewChapter))
					UpdateListItemFromChapter(newItem, intNewChapter)

					FillSceneList(0)
					DisplayProgressive(True)
				End If
			ElseIf DraggingChapter Then
				Dim intBeforeC As Integer
				Dim intAfterC As Integer
				Dim intC As Integer

				If indArray.Length > 0 Then
					intC = indArray(0)
					' Compares list positions rather than IDs to decide the direction: a dragged
					' chapter at index 2 dropped on one at index 5 moves down.
					intBeforeC = cProject.Chapters.ChapterIndex(intC)
					intAfterC = cProject.Chapters.ChapterIndex(intNewChapter)
					If intBeforeC < intAfterC Then
						' moving down - do reverse so the order of movement is 1,2,3 and not 2,1,3
						For intIndex = indArray.Length - 1 To 0 Step -1
							intC = indArray(intIndex)
							cProject.ChangeChapterSortOrder(intC, intNewChapter)
						Next
					Else
						' moving up
						For intIndex = 0 To indArray.Length - 1
							intC = indArray(intIndex)
							cProject.ChangeChapterSortOrder(intC, intNewChapter)
						Next
					End If
					' ChangeChapterSortOrder changes sort values only, so the chapters are
					' re-sorted and the list refilled to show the new order.
					cProject.ResortChapters()
					FillChapterList()
				End If
			Else
				' Neither drag flag is set, so the payload cannot be interpreted and the drop is
				' only logged.
				cLog.AddAction("Attempt to drag/drop unknown data onto chapter list - failed", System.Reflection.MethodBase.GetCurrentMethod())
			End If

		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub ListChapters_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ListChapters.DragLeave
		Try
			If HighlightedChapter <> Rectangle.Empty Then ListChapters.Invalidate(HighlightedChapter)
		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub
	Private Sub ListChapters_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListChapters.DragOver
		Try
			' Only drags that this form started as a scene or chapter drag are accepted; anything
			' else shows the no-drop cursor.
			If DraggingScene = False And DraggingChapter = False Then
				' we're not dragging a scene or a chapter...
				e.Effect = DragDropEffects.None
				Exit Sub
			End If
			If e.Data.GetDataPresent(DataFormats.StringFormat, False) = True Then
				e.Effect = DragDropEffects.Move
				Dim intIndex As Integer
				Dim intCurrIndex As Integer

				Dim intTopIndex As Integer
				Dim intBottomIndex As Integer

				Dim intTarget As Point = ListChapters.PointToClient(New Point(e.X, e.Y))
				Dim objTarget As ListViewItem = ListChapters.GetItemAt(intTarget.X, intTarget.Y)
				If objTarget Is Nothing Then
					e.Effect = DragDropEffects.None
					Exit Sub
				End If

				intCurrIndex = objTarget.Index
				intIndex = intCurrIndex

				intTopIndex = ListChapters.TopItem.Index
				' Estimates the last visible row from the client height and the row height. For
				' example, a 200-pixel list with 20-pixel rows shows 10 rows, so with the top row
				' at index 5 the bottom row is 14.
				intBottomIndex = intTopIndex + (ListChapters.ClientSize.Height \ objTarget.Bounds.Height) - 1

				' Hovering over the top or bottom visible row chooses the neighbouring row as the
				' new top item, which scrolls the list during the drag.
				If intCurrIndex = intTopIndex Then
					If intTopIndex > 0 Then
						' do we need to autoscroll the list?
						intIndex = intCurrIndex - 1
					End If
				ElseIf intCurrIndex = intBottomIndex Then
					If intBottomIndex < ListChapters.Items.Count Then intIndex = intCurrIndex + 1
				End If
				' HighlightTarget gets the drag event, the list and the stored highlight
				' rectangle; that same rectangle is invalidated later to clear the highlight.
				With New clsListItemHighlight
					.HighlightTarget(e, ListChapters, HighlightedChapter)

					Try
						' The short sleeps and forced event processing around the scroll slow the
						' autoscroll and let the list repaint; any error while scrolling is
						' swallowed so the drag carries on.
						If intIndex <> intCurrIndex Then
							If HighlightedChapter <> Rectangle.Empty Then ListChapters.Invalidate(HighlightedChapter)
							cDelay.Sleep(50)
							cDelay.DoEventsForced()
							ListChapters.TopItem = ListChapters.Items(intIndex)
							cDelay.Sleep(50)
							cDelay.DoEventsForced()
						End If
					Catch ex As Exception
					End Try
				End With
			End If

		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub
	Private Sub ListChapters_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles ListChapters.ItemDrag
		' Only left-button drags start a chapter move; DragStart receives DraggingChapter so the
		' drop handlers know what is being dragged.
		If e.Button <> MouseButtons.Left Then Exit Sub
		DragStart(ListChapters, DraggingChapter, DragDropEffects.Move)
	End Sub
	Private Sub ListChapters_ItemMouseHover(ByVal sender As Object, ByVal e As ListViewItemMouseHoverEventArgs) Handles ListChapters.ItemMouseHover
	End Sub
	Private Sub ListChapters_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListChapters.SelectedIndexChanged
		' SuppressUpdate lets code change the selection without redrawing the chapter details and
		' scene list.
		If SuppressUpdate Then Exit Sub
		DisplayFocusedChapter()
	End Sub
	Private Sub DisplayFocusedChapter()
		Try
			If ListChapters.FocusedItem IsNot Nothing Then
				DisplayChapterDesc(ListChapters.FocusedItem.Tag)
				' When the first scene row already belongs to the focused chapter the scene list
				' is kept; an empty scene list is always refilled.
				If ListScenes.Items.Count > 0 AndAlso SelectedChapterID() = cProject.SceneByID(ListScenes.Items(0).Tag).BelongsToChID Then Exit Sub
				FillSceneList(0)
			End If
		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub ListNotes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListNotes.SelectedIndexChanged
		If SuppressUpdate Then Exit Sub
		DisplaySelectedNote()
	End Sub

	Private Sub tssStatus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tssStatus.Click
		CheckForUpdate(False, False)
	End Sub

	Private Sub ToggleChapterOtherToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToggleChapterOtherToolStripMenuItem.Click, ctxChapToggleType.Click
		Dim intCh As Integer
		Dim objChapter As clsChapter

		Try
			intCh = SelectedChapterID()
			' Exits when no chapter is selected; otherwise each selected chapter flips between the
			' normal and notes types and is saved.
			If intCh <= 0 Then Exit Sub

			For Each ctx As ListViewItem In ListChapters.SelectedItems
				intCh = ctx.Tag
				If intCh > 0 Then
					objChapter = cProject.ChapterByID(intCh)
					If objChapter.Type = ChapterTypes.ChapterNormal Then
						objChapter.Type = ChapterTypes.ChapterNotes
					Else
						objChapter.Type = ChapterTypes.ChapterNormal
					End If
					objChapter.Save()
				End If
			Next

			DisplayProgressive(True)

		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub AttachLangMenus()
		Try
			' Every language entry gets the same click handler, which receives the clicked item as
			' sender.
			For Each mnu As ToolStripMenuItem In mnuChooseLang.DropDownItems
				AddHandler mnu.Click, AddressOf mnuLanguage_Click
			Next
		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub AttachFontMenus()
		Try
			For Each mnu As ToolStripMenuItem In mnuUIFont.DropDownItems
				AddHandler mnu.Click, AddressOf mnuFont_Click
			Next
		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub CombineSelectedChaptersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CombineSelectedChaptersToolStripMenuItem.Click
		Dim objChapter As clsChapter
		Dim intCh As Integer

		Try
			' A merge needs at least two chapters: the first selected chapter receives the others.
			If ListChapters.SelectedItems.Count <= 1 Then
				cLang.TransMsgBox("You must select at least two chapters")
				Exit Sub
			End If
			' For example, with chapters A, B and C selected, the scenes of B and C are appended
			' to A in that order and then B and C are removed.
			intCh = ListChapters.SelectedItems(0).Tag
			objChapter = cProject.ChapterByID(intCh)
			Dim intCtr As Integer
			Dim intSc As Integer
			Dim intSIdx As Integer
			For intCtr = 1 To ListChapters.SelectedItems.Count - 1
				intCh = ListChapters.SelectedItems(intCtr).Tag
				' Scene positions in a chapter are 1-based here, from 1 to SceneCount.
				For intSIdx = 1 To cProject.ChapterByID(intCh).SceneCount
					intSc = cProject.ChapterByID(intCh).SceneIDByIndex(intSIdx)
					cProject.SceneByID(intSc).BelongsToChID = objChapter.ID
					objChapter.AddSceneID(intSc)
				Next
				' A non-empty description from a merged chapter is appended to the first chapter's
				' description after a blank line.
				If cProject.ChapterByID(intCh).DescText <> "" Then
					objChapter.DescText &= vbCrLf & vbCrLf & cProject.ChapterByID(intCh).DescText
				End If
				' The merged chapter's scenes were already reassigned to the first chapter before
				' this chapter is removed.
				cProject.RemoveChapterOnlyByID(intCh)
			Next

			cProject.QuickSave()

		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub DeleteDuplicateScenesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteDuplicateScenesToolStripMenuItem.Click
		Dim objScene As clsScene
		Dim objScene2 As clsScene
		Dim intCtr As Integer
		Dim objChapter As clsChapter
		Dim intSID As Integer

		Try
			If cLang.TransMsgBox("This will delete duplicate scenes (where the content is identical), leaving the one with the longer description. Are you sure?",
			  MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

			' Marks duplicates by setting their text to the word "Delete"; scenes with empty text
			' or already marked are not used as the outer scene of a comparison.
			For Each objScene In cProject.Scenes
				If objScene.TextRTF <> "Delete" And objScene.TextRTF <> "" Then
					For Each objScene2 In cProject.Scenes
						If (objScene.ID <> objScene2.ID) Then
							If Trim(objScene.TextRTF) = Trim(objScene2.TextRTF) Then
								' Of two scenes with identical trimmed text, the one with the
								' shorter description is marked. With equal lengths the outer
								' scene is the one marked.
								If Len(objScene2.DescText) < Len(objScene.DescText) Then
									objScene2.TextRTF = "Delete"
								Else
									objScene.TextRTF = "Delete"
								End If
							End If
						End If
					Next
				End If
			Next

			For Each objChapter In cProject.Chapters
				' Runs backwards through each chapter's scenes because removing a scene shifts the
				' positions of the scenes after it.
				For intCtr = objChapter.SceneCount To 1 Step -1
					intSID = cProject.SceneByChID(objChapter.ID, intCtr).ID
					objScene = cProject.SceneByID(intSID)
					If objScene.TextRTF = "Delete" Then
						cProject.RemoveSceneByID(intSID)
						' Projects that are not in the V6 format keep the scene text in a separate
						' RTF file, so that file is erased along with the scene.
						If cProject.V6File = False Then
							cFile.EraseFile(Path.Combine(RTFPathV5(cProject.ProjectPath()), objScene.RTFFilename))
						End If
					End If
				Next
			Next

			SaveProject(True)

		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub ListLocAll_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListLocAll.DragDrop

		Try
			' Dropping on the all-locations list removes each dropped location ID from every
			' selected scene.
			If e.Effect <> DragDropEffects.Move Then Exit Sub
			Dim indArray() As String = DirectCast(e.Data.GetData(DataFormats.StringFormat), String())

			For intIndex = 0 To indArray.Length - 1
				Dim intLocation As Integer = indArray(intIndex)

				For Each ctx As ListViewItem In ListScenes.SelectedItems
					Dim intScene As Integer = ctx.Tag
					Dim objScene As clsScene = cProject.SceneByID(intScene)

					objScene.RemoveLocationByID(intLocation)
					' TriggerSaveEvent is called after each removal, and the scene's row, found by
					' its ID as the item key, is refreshed.
					objScene.TriggerSaveEvent()

					UpdateListItemFromScene(ListScenes.Items(CStr(intScene)), intScene)
				Next
			Next

		Catch objException As Exception
			cLog.AddAction(objException, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

End Class
