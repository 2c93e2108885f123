' Provides the main form's helpers for turning the focused or selected ListView rows into chapter,
' scene, character, location and item IDs, restoring a selection after a list is refilled, and
' rewriting row text, icons and colours from project records. Rows carry their record ID as text
' in Tag, which UpdateListItemFromScene and UpdateListItemFromChapter set and the selection
' helpers read back. The scene-link and removal routines change the project through cProject and
' then call DisplaySelectedScene to redraw. The find handlers reset the stored search position
' whenever the search text or case flag changes, before calling FindNext. Errors are logged
' through clsShared.cLog and not rethrown, so a failed call leaves its default result.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Reflection
Imports Lorbeto
Imports SJVars
Imports yW5Lib

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Private Definitions"

    ' Drag and drop status

    ' Used to save search values between a new form

#End Region

#Region "Custom Methods"

    ''' <summary>
    ''' Index 0 reads ListCharUsed and any other value reads ListCharAll. The result is 0 when no
    ''' row is focused or the Tag cannot be converted, so callers can treat 0 as "no character".
    ''' </summary>
    Private Function SelectedCharID(ByVal Index As Integer) As Integer
        Dim oList As ListView
        Dim CharID As Integer = 0

        Try
            If Index = 0 Then
                oList = ListCharUsed
            Else
                oList = ListCharAll
            End If
            ' Exit Try skips straight to Return, so CharID keeps its starting value of 0.
            If oList.FocusedItem Is Nothing Then Exit Try
            CharID = oList.FocusedItem.Tag
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

        Return CharID

    End Function

    ''' <summary>
    ''' Callers such as EditSelectedChapter treat any value of 0 or less as "nothing selected",
    ''' which covers the -1 returned here.
    ''' </summary>
    Private Function SelectedChapterID() As Integer
        ' Return the ID of the selected chapter or -1 on fail
        Dim ChID As Integer = -1

        Try
            If ListChapters.FocusedItem Is Nothing Then Exit Try
            ChID = ListChapters.FocusedItem.Tag

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)

        End Try

        Return ChID

    End Function

    ''' <summary>
    ''' Looks the row up by its key, which is the chapter ID as text. If the ID is not a key, for
    ''' example because that chapter was removed, the first row is selected instead. Returns False
    ''' only for an empty list or an exception.
    ''' </summary>
    Private Function SelectChapter(ByVal ChID As Integer) As Boolean
        ' Called after update to preserve selection on list
        Dim oItem As ListViewItem

        SelectChapter = False
        If ListChapters.Items.Count = 0 Then Exit Function
        Try
            If ListChapters.Items.ContainsKey(ChID) Then
                oItem = ListChapters.Items(CStr(ChID))
            Else
                oItem = ListChapters.Items(0)
            End If
            ' Sets the focus, then scrolls the row into view, then marks it selected, so the
            ' restored row is both visible and highlighted.
            ListChapters.FocusedItem = oItem
            oItem.EnsureVisible()
            oItem.Selected = True
            SelectChapter = True

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)

        End Try

    End Function

    ''' <summary>
    ''' Works like SelectChapter, including the fallback to the first row, and then shows the chosen
    ''' scene's details.
    ''' </summary>
    Private Function SelectScene(ByVal ScID As Integer) As Boolean
        Dim oItem As ListViewItem

        SelectScene = False
        If ListScenes.Items.Count = 0 Then Exit Function
        Try

            ' Clears any existing multi-selection first, so the target row ends up as the only
            ' selected scene.
            For Each oItem In ListScenes.SelectedItems
                oItem.Selected = False
            Next oItem

            If ListScenes.Items.ContainsKey(ScID) Then
                oItem = ListScenes.Items(CStr(ScID))
            Else
                oItem = ListScenes.Items(0)
            End If

            ListScenes.FocusedItem = oItem   ' focuseditem is implicit selection
            oItem.Selected = True            ' Still need to ensure selection
            SelectScene = True
            DisplaySelectedScene()

        Catch ex As Exception
            ' On failure, clears the detail pane so it does not keep showing the previous scene.
            ClearSceneDetails(True)
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)

        End Try

    End Function

    ''' <summary>
    ''' Opens the chapter editor for the focused chapter and refills the book lists only when
    ''' EditChapter reports a change.
    ''' </summary>
    Private Sub EditSelectedChapter()
        Dim ChId As Integer

        Try
            ChId = SelectedChapterID()
            If ChId <= 0 Then Exit Sub
            If EditChapter(cProject, ChId, 0) Then
                ' The flag stays raised for the whole refill, so code that checks SuppressUpdate
                ' can tell that the list is being rebuilt rather than changed by the user.
                SuppressUpdate = True
                FillBookList()
                SuppressUpdate = False
            End If

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)

        End Try

    End Sub

    ''' <summary>
    ''' Writes every scene column of one ListView row. Each column group has its own Try, so a
    ''' failure in one group is logged and the later groups are still filled. The function returns
    ''' False if any group failed. The two record lookups come before any Try, so an exception there
    ''' reaches the caller instead of being logged here.
    ''' </summary>
    Private Function UpdateListItemFromScene(ByRef oItem As ListViewItem, ByVal ScID As Integer) As Boolean
        ' Update selected list view item from scene information
        Dim oScene As clsScene
        Dim oChar As clsCharacter

        UpdateListItemFromScene = True
        oScene = cProject.SceneByID(ScID)
        oChar = cProject.CharByID(oScene.ViewPointID)

        ' Add blank subitems so all subitems exist
        Try
            ' Pads the row so that subitems 1 to 11 can be indexed. For example, a new item
            ' holding only its Text has one subitem, and with 12 columns this loop adds 11 blanks.
            Do While oItem.SubItems.Count < ListScenes.Columns.Count
                oItem.SubItems.Add("")
            Loop
        Catch ex As Exception
            UpdateListItemFromScene = False
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

        Try

            ' Column 0 shows the viewpoint character's title, followed by word count, scene title
            ' and translated status name.
            oItem.Text = oChar.Title
            oItem.SubItems(1).Text = oScene.Wordcount
            oItem.SubItems(2).Text = oScene.Title
            oItem.SubItems(3).Text = clsShared.cLang.GetTranslation(StatusNames(oScene.Status))

        Catch ex As Exception
            UpdateListItemFromScene = False
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

        Try
            ' Column 4 holds the short code "R" for a reaction scene and "A" otherwise. Column 5
            ' holds the scene's RTF filename.
            If oScene.ReactionScene Then
                oItem.SubItems(4).Text = "R"
            Else
                oItem.SubItems(4).Text = "A"
            End If
            oItem.SubItems(5).Text = oScene.RTFFilename

        Catch ex As Exception
            UpdateListItemFromScene = False
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

        ' Icon precedence works as follows: locked always shows "edit"; otherwise unused shows the
        ' unused icon in grey; a used scene shows the note icon if it has a note and the plain
        ' scene icon if not. A scene that is both unused and locked keeps its previous text
        ' colour.
        Try
            If oScene.Unused Then
                If oScene.Locked = True Then
                    oItem.ImageKey = "edit"
                Else
                    oItem.ImageKey = "yw_Unused_16.png"
                    oItem.ForeColor = SystemColors.GrayText
                End If
            Else                                                    ' oScene.Unused = False
                oItem.ForeColor = SystemColors.WindowText
                If oScene.Locked = True Then
                    oItem.ImageKey = "edit"
                ElseIf oScene.HasNote Then
                    oItem.ImageKey = "yw_Note_16_ico.ico"
                Else
                    oItem.ImageKey = "yw_Scene_16_ico.ico"
                End If
            End If
        Catch ex As Exception
            UpdateListItemFromScene = False
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

        Try
            oItem.SubItems(6).Text = oScene.Lettercount
            oItem.SubItems(7).Text = cProject.CharacterList(ScID, ", ")
            oItem.SubItems(8).Text = cProject.LocationList(ScID, ", ")
            oItem.SubItems(9).Text = cProject.ItemList(ScID, ", ")
            ' The time column shows either the relative day, hour and minute offsets (for example
            ' "D:2 H:14 M:30") or the fixed date and time, depending on the scene's mode.
            If oScene.SpecificDateMode = False Then
                oItem.SubItems(10).Text = "D:" & oScene.Day_Renamed & " H:" & oScene.Hour_Renamed & " M:" & oScene.Minute_Renamed
            Else
                oItem.SubItems(10).Text = oScene.SpecificDateTime
            End If
            oItem.SubItems(11).Text = oScene.Lastupdated
        Catch ex As Exception
            UpdateListItemFromScene = False
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

        Try
            ' The ID is stored as text. Readers such as SelectedCharID and DisplayProgressive
            ' convert it back implicitly, which Option Strict Off allows.
            oItem.Tag = CStr(ScID)
        Catch ex As Exception
            UpdateListItemFromScene = False
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Refreshes one chapter row. Each property is compared with the new value and assigned only
    ''' when it differs, so an unchanged row is not rewritten.
    ''' </summary>
    Private Sub UpdateListItemFromChapter(ByRef oItem As ListViewItem, ByVal ChID As Integer)
        ' Update selected list view item from chapter information
        Dim oChap As clsChapter
        Dim Prog, Scene As Integer
        Dim Desc As String = ""

        Try
            oChap = cProject.ChapterByID(ChID)

            ' Add blank subitems so all subitems exist
            Do While oItem.SubItems.Count < ListChapters.Columns.Count
                oItem.SubItems.Add("")
            Loop

            Dim NewVal As Integer
            ' Columns 1 to 3 hold the chapter word count, scene count and progressive count.
            ' DisplayProgressive later refreshes columns 2 and 3 for every row.
            NewVal = cProject.ChapterWordcount(ChID, False)
            If Not oItem.SubItems(1).Text = CStr(NewVal) Then oItem.SubItems(1).Text = NewVal
            Scene = oChap.SceneCount
            If Not oItem.SubItems(2).Text = CStr(Scene) Then oItem.SubItems(2).Text = Scene
            Prog = oChap.ProgressiveCount
            If Not oItem.SubItems(3).Text = CStr(Prog) Then oItem.SubItems(3).Text = Prog

            If Not oItem.Text = oChap.Title Then oItem.Text = oChap.Title
            oItem.Tag = CStr(ChID)
            ' Unused chapters are greyed whatever their type. Used chapters are dark green for the
            ' normal type and blue with the alternate icon for every other type.
            If oChap.Unused Then
                If Not oItem.ImageKey = "yw_Unused_16.png" Then oItem.ImageKey = "yw_Unused_16.png"
                If Not oItem.ForeColor = cColours.GreyInk Then oItem.ForeColor = cColours.GreyInk
            Else
                Select Case oChap.Type
                    Case ChapterTypes.ChapterNormal
                        If Not oItem.ImageKey = "yw_Chapter_16_ico.ico" Then oItem.ImageKey = "yw_Chapter_16_ico.ico"
                        If Not oItem.ForeColor = cColours.DarkGreenInk Then oItem.ForeColor = cColours.DarkGreenInk
                    Case Else
                        If Not oItem.ImageKey = "ywChapterOther_16.png" Then oItem.ImageKey = "ywChapterOther_16.png"
                        If Not oItem.ForeColor = cColours.BlueInk Then oItem.ForeColor = cColours.BlueInk
                End Select
            End If

            ' Flattens line breaks and repeated spaces so the description fits in one cell.
            Desc = clsShared.cText.CRLFToSpaces(oChap.DescText)

            Desc = clsShared.cText.RemoveDblSpaces(Desc)
            ' Caps the preview at 60 characters. A 75-character description becomes its first 60
            ' characters plus " ...", 64 characters in all.
            If Desc.Length > 60 Then Desc = Desc.Substring(0, 60) & " ..."
            If Not oItem.SubItems(4).Text = Desc Then
                oItem.SubItems(4).Text = Desc
            End If

            ' Section-start chapters are shown in bold. A Font's style cannot be changed in place,
            ' so a new Font is built from the current one, and only when the bold state actually
            ' differs.
            If oChap.SectionStart Then
                If oItem.Font.Bold = False Then
                    oItem.Font = New System.Drawing.Font(oItem.Font, FontStyle.Bold)
                End If
            Else
                If oItem.Font.Bold Then
                    oItem.Font = New System.Drawing.Font(oItem.Font, FontStyle.Regular)
                End If
            End If

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Adds characters picked in a frmList dialog to the selected scene. If the scene has no
    ''' viewpoint yet (ViewPointID of 0 or less), a picked character becomes the viewpoint.
    ''' Otherwise the character is added to the scene's list unless it already is the viewpoint.
    ''' </summary>
    Private Sub AddCharToSelectedScene()
        Dim ScID, CharID, ListIndex As Integer
        Dim NewDialog As frmList

        Try
            ' A scene ID of 0 means no scene is selected, so the user is told to pick one and no
            ' dialog opens.
            ScID = mvarSelectedSceneID
            If ScID = 0 Then
                clsShared.cLang.TransMsgBox("Select a scene first")
                Exit Sub
            End If

            NewDialog = New frmList(cProject, eRecord.eCharacter)
            NewDialog.ShowDialog()

            If Not NewDialog.Cancelled Then
                For ListIndex = 0 To NewDialog.ListItems.SelectedItems.Count - 1
                    ' Add character from selected character list
                    CharID = NewDialog.ListItems.SelectedItems(ListIndex).Tag
                    ' ViewPointID is read again on every pass. For example, with no viewpoint and
                    ' picks 4 and 7: once SetViewpointByID has set 4, pick 7 goes through
                    ' AddCharByID.
                    If cProject.SceneByID(ScID).ViewPointID <= 0 Then
                        cProject.SceneByID(ScID).SetViewpointByID(CharID)
                        ' Refreshes the focused scene row so its first column shows the new
                        ' viewpoint. The Boolean result is not acted on.
                        If UpdateListItemFromScene(ListScenes.FocusedItem, ScID) Then
                        End If
                    Else
                        If Not CharID = cProject.SceneByID(ScID).ViewPointID Then
                            ' NOTE: Currently we don't prevent denormalized links (such as IDs
                            ' being stored twice by different lists)
                            cProject.SceneByID(ScID).AddCharByID(CharID)
                        End If
                    End If
                Next ListIndex
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' after its selection has been read.
            NewDialog.Dispose()
            NewDialog = Nothing

            ' Redraws the scene detail lists so the added characters appear.
            DisplaySelectedScene()

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Same dialog flow as AddCharToSelectedScene, but with no viewpoint rule: every picked
    ''' location is passed to AddLocationByID.
    ''' </summary>
    Private Sub AddLocationToSelectedScene()
        Dim ScID, LocID, ListIndex As Integer
        Dim NewDialog As frmList

        Try
            ScID = mvarSelectedSceneID
            If ScID = 0 Then
                clsShared.cLang.TransMsgBox("Select a scene first")
                Exit Sub
            End If

            NewDialog = New frmList(cProject, eRecord.eLocation)
            NewDialog.ShowDialog()

            If Not NewDialog.Cancelled Then
                For ListIndex = 0 To NewDialog.ListItems.SelectedItems.Count - 1
                    LocID = NewDialog.ListItems.SelectedItems(ListIndex).Tag
                    ' NOTE: Currently we don't prevent denormalized links (such as IDs
                    ' being stored twice by different lists)
                    cProject.SceneByID(ScID).AddLocationByID(LocID)
                Next ListIndex
            End If
            NewDialog.Dispose()
            NewDialog = Nothing

            DisplaySelectedScene()

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow again for items: every picked item is passed to AddItemByID, then the scene
    ''' display is redrawn.
    ''' </summary>
    Private Sub AddItemToSelectedScene()
        Dim ScID, ItemID, ListIndex As Integer
        Dim NewDialog As frmList

        Try
            ScID = mvarSelectedSceneID
            If ScID = 0 Then
                clsShared.cLang.TransMsgBox("Select a scene first")
                Exit Sub
            End If

            NewDialog = New frmList(cProject, eRecord.eItem)
            NewDialog.ShowDialog()

            If Not NewDialog.Cancelled Then
                For ListIndex = 0 To NewDialog.ListItems.SelectedItems.Count - 1
                    ItemID = NewDialog.ListItems.SelectedItems(ListIndex).Tag
                    ' NOTE: Currently we don't prevent denormalized links (such as IDs
                    ' being stored twice by different lists)
                    cProject.SceneByID(ScID).AddItemByID(ItemID)
                Next ListIndex
            End If
            NewDialog.Dispose()
            NewDialog = Nothing

            DisplaySelectedScene()

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False when the scene cannot be looked up, so an unknown ID counts as unlocked.
    ''' </summary>
    Private Function Locked(ByVal ScID As Integer) As Boolean
        ' Covers the scene and global lock options
        Locked = False
        Try
            Locked = cProject.SceneByID(ScID).Locked
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Function

#End Region

#Region "Find and Search Controls"

    ''' <summary>
    ''' Resets the search position and then raises the finder window. If showing it fails, a new
    ''' frmFind is created, reset and shown instead. Errors on that second attempt are only logged.
    ''' </summary>
    Private Sub ShowFind()
        ResetFind()
        Try
            Find.WindowState = FormWindowState.Normal
            Find.Show()
            Find.BringToFront()
            Find.cmbFind.Focus()
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
            ' Handle double close
            Try
                Find = New Lorbeto.frmFind(clsShared.cLog)
                ResetFind()
                Find.Show()
                Find.BringToFront()
                Find.cmbFind.Focus()
            Catch ex2 As Exception
                clsShared.cLog.AddAction(ex2, MethodInfo.GetCurrentMethod)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Puts the search position fields back to their starting values: -1 for the chapter and scene
    ''' indexes and 0 for the offset. If resetting the finder's controls throws, a fresh frmFind
    ''' replaces it.
    ''' </summary>
    Private Sub ResetFind()
        Try
            SearchChapterIndex = -1
            SearchSceneIndex = -1
            SearchLoc = 0
            Find.ResetControls(True, True)
        Catch ex As Exception
            Find = New Lorbeto.frmFind(clsShared.cLog)
        End Try
    End Sub

    ''' <summary>
    ''' When the search text or case flag differs from the stored one, the body caret is moved to
    ''' the start and the position is reset, so the new search does not continue from the old match.
    ''' Repeating the same search continues from the stored position.
    ''' </summary>
    Private Sub Find_DoFind(ByVal NewSearchString As String, ByVal IsCaseSensitive As Boolean) Handles Find.DoFind
        On Error GoTo Err_Handler
        If _
            (Not NewSearchString = SearchString) Or
            (Not IsCaseSensitive = CaseSensitive) Then
            txtBody.Select(0, 0)
            ResetFind()
        End If
        SearchString = NewSearchString
        CaseSensitive = IsCaseSensitive
        FindNext()
        Exit Sub

Err_Handler:
        clsShared.cLog.AddAction(Err, MethodInfo.GetCurrentMethod)
        ' Resume Next carries on after a logged error, so a failed reset still lets the search
        ' run.
        Resume Next
    End Sub

    ''' <summary>
    ''' Unlike Find_DoFind, this never resets the position, even when the text changes.
    ''' </summary>
    Private Sub Find_DoPrevious(ByVal NewSearchString As String, ByVal IsCaseSensitive As Boolean) Handles Find.DoPrevious
        SearchString = NewSearchString
        CaseSensitive = IsCaseSensitive
        FindPrevious()
    End Sub

#End Region

#Region "Display Functions"

    ''' <summary>
    ''' Shows the total word count and refreshes the scene-count and progressive-count cells of
    ''' every chapter row. The progressive cell is coloured by which part of the story the row falls
    ''' in.
    ''' </summary>
    Private Sub DisplayProgressive(ByVal Recalc As Boolean)
        ' Displays the current total wordcount and updates the
        ' progressive counts in the chapter rows
        Static InHere As Boolean
        Dim ChID As Integer
        Dim Index As Integer
        Dim oItem As ListViewItem
        Dim oChap As clsChapter
        Dim NewColour As Color
        Dim InMiddle, InEnd As Boolean

        ' A wordcount change (or any other change) to a header
        ' window can cause this code to be re-entered during itself
        If InHere Then Exit Sub
        InHere = True

        ' With Recalc False, the previously stored TotalWords is shown without being recomputed.
        If Recalc Then TotalWords = cProject.RecalcProgressive
        tssWordcount.Text = "Total words: " & TotalWords & " (Added today: " & cProject.LatestWCDiff(False) & ")"

        Index = 0
        On Error GoTo Err_Handler
        ' Need to reflect changes in middle row words for beginning row
        ' and need to indicate start of Middle and end of Middle with colour
        Dim BeginningID As Integer
        Dim EndingID As Integer
        BeginningID = cProject.EndBeginningChID
        EndingID = cProject.EndMiddleChID
        ' Once the EndBeginningChID row is reached, that row and all later rows are orange. From
        ' the EndMiddleChID row onward they are dark red, and rows before both are dark green. For
        ' example, with chapters A to E, a beginning ID of B and an ending ID of D, the colours
        ' are A green, B and C orange, D and E red.
        For Each oItem In ListChapters.Items
            Index += 1
            ChID = oItem.Tag
            oChap = cProject.ChapterByID(ChID)
            If ChID = BeginningID Then
                InMiddle = True
            ElseIf ChID = EndingID Then
                InEnd = True
            End If
            If CDbl(oItem.SubItems(2).Text) <> oChap.SceneCount Then
                oItem.SubItems(2).Text = oChap.SceneCount
            End If
            If CDbl(oItem.SubItems(3).Text) <> oChap.ProgressiveCount Then
                oItem.SubItems(3).Text = oChap.ProgressiveCount
            End If
            ' Subitem colours only show when the row does not apply its own style to its subitems,
            ' so this switch must come before the ForeColor is set.
            If oItem.UseItemStyleForSubItems Then oItem.UseItemStyleForSubItems = False
            If InEnd Then
                NewColour = cColours.DarkRedInk
            ElseIf InMiddle Then
                NewColour = cColours.OrangeInk
            Else
                NewColour = cColours.DarkGreenInk
            End If
            If Not oItem.SubItems(3).ForeColor = NewColour Then
                oItem.SubItems(3).ForeColor = NewColour
            End If
        Next oItem
        InHere = False
        Exit Sub

Err_Handler:
        clsShared.cLog.AddAction(Err, MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Edits the character in the focused row of whichever list is passed in. An ID of 0 or less
    ''' means there is nothing to edit.
    ''' </summary>
    Private Sub EditSelectedCharacter(ByRef SelectedList As ListView)
        Dim CharID As Integer
        Try
            CharID = GetIDFromFocusedItemTag(SelectedList)
            If Not CharID > 0 Then Exit Sub
            Call EditChar(cProject, CharID, 0)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as EditSelectedCharacter, for items.
    ''' </summary>
    Private Sub EditSelectedItem(ByRef SelectedList As ListView)
        Dim ItemID As Integer

        Try
            ItemID = GetIDFromFocusedItemTag(SelectedList)
            If Not ItemID > 0 Then Exit Sub
            Call EditItem(cProject, ItemID, 0)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as EditSelectedCharacter, for locations.
    ''' </summary>
    Private Sub EditSelectedLocation(ByRef SelectedList As ListView)
        Dim LocID As Integer

        Try
            LocID = GetIDFromFocusedItemTag(SelectedList)
            If Not LocID > 0 Then Exit Sub
            Call EditLocation(cProject, LocID, 0)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Private Sub ExternalSceneList_ClosedForm() Handles ExternalSceneList.ClosedForm

    End Sub

    ''' <summary>
    ''' Passes the scene and the requested tab from the external scene list straight to the shared
    ''' scene editor.
    ''' </summary>
    Private Sub ExternalSceneList_EditScene(ByVal ScID As Integer, ByVal WhichTab As Integer) Handles ExternalSceneList.EditScene
        EditScene(cProject, ScID, WhichTab)
    End Sub

    Private Sub ExternalSceneList_MovedScenes() Handles ExternalSceneList.MovedScenes

    End Sub

    ''' <summary>
    ''' Unlinks the focused location in ListLocUsed from the selected scene, then redraws the
    ''' scene's lists. Nothing happens when no location is focused or no scene is selected.
    ''' </summary>
    Public Sub mnuRemoveLocation_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Dim ScID As Integer
        ' Remove selected location from scene
        Try
            If ListLocUsed.FocusedItem Is Nothing Then Exit Sub
            ScID = mvarSelectedSceneID
            If ScID > 0 Then
                cProject.SceneByID(ScID).RemoveLocationByID(ListLocUsed.FocusedItem.Tag)
                DisplaySelectedScene()
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Private Sub DisplayChapterDesc(ByVal ChID As Integer)

        Try
            ' Builds a header followed by the text on a new line. For example, chapter 3 titled
            ' "Arrival" gives "[3] Arrival description: ", a line break, then the description.
            txtChapterDesc.Text = "[" & CStr(ChID) & "] " & cProject.ChapterByID(ChID).Title & " description: " & vbCrLf & cProject.ChapterByID(ChID).DescText
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Clears every drag-kind flag so that the next drag starts with no source type set.
    ''' </summary>
    Private Sub ResetDraggingWhat()
        Me.DraggingChapter = False
        Me.DraggingChar = False
        Me.DraggingScene = False
        Me.DraggingItems = False
        Me.DraggingLoc = False
    End Sub

    Private Sub ShowAllEditorWindows()
        Try

            ShowAllSceneEditors()

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

#End Region

#Region "Project Notes"

    ''' <summary>
    ''' Switches the project-notes panel into edit mode. The title and body become writable with
    ''' window colours, save and discard are enabled, and new-note commands and ListNotes are
    ''' disabled so the selected note cannot change mid-edit.
    ''' </summary>
    Private Sub SetupNoteForEdit()
        On Error GoTo Err_Handler

        tabProjectNotes.Text = clsShared.cLang.GetTranslation("Project Notes", " *")
        txtNoteEditor.ReadOnly = False
        txtNoteTitle.ReadOnly = False
        NewNoteToolStripMenuItem.Enabled = False
        txtNoteEditor.BackColor = SystemColors.Window
        txtNoteTitle.BackColor = SystemColors.Window
        cmdNewProjectNote.Enabled = False
        cmdSaveProjectNote.Enabled = True
        cmdDiscardProjectNote.Enabled = True
        ListNotes.Enabled = False
        Exit Sub

Err_Handler:
        clsShared.cLog.AddAction(Err, MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Clears the editor for a new note titled "New Note" and puts the panel into the same
    ''' locked-list state as SetupNoteForEdit. The empty editor Tag distinguishes the new note from
    ''' an existing one.
    ''' </summary>
    Private Sub SetupNoteForNew()
        On Error GoTo Err_Handler

        tabProjectNotes.Text = clsShared.cLang.GetTranslation("Project Notes", " *")
        txtNoteEditor.Text = ""
        txtNoteEditor.Tag = ""
        txtNoteTitle.Text = "New Note"
        txtNoteEditor.ReadOnly = False
        txtNoteTitle.ReadOnly = False
        NewNoteToolStripMenuItem.Enabled = False
        cmdNewProjectNote.Enabled = False
        txtNoteEditor.BackColor = SystemColors.Window
        txtNoteTitle.BackColor = SystemColors.Window
        cmdEditProjectNote.Enabled = False
        ListNotes.Enabled = False
        cmdDiscardProjectNote.Enabled = True
        ' SuppressUpdate brackets the deselection in the same way it brackets the list refill in
        ' EditSelectedChapter.
        SuppressUpdate = True
        If Not ListNotes.FocusedItem Is Nothing Then ListNotes.FocusedItem.Selected = False
        SuppressUpdate = False
        Exit Sub
Err_Handler:

        clsShared.cLog.AddAction(Err, MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub


#End Region


End Class
