' Shows every scene of the project in a list view, one row per scene in chapter order, and lets
' the user change status, open a scene for editing, print the list, or drag selected scenes to a
' new position. The form keeps the clsProject passed to its constructor and handles its save and
' add events, refreshing single rows or rebuilding the whole list through FillList. Each row is
' keyed and tagged with its scene ID as a string, which is how every handler maps a row back to a
' scene. A user close only hides the form, after storing layout settings and raising ClosedForm,
' so the same instance can be shown again. Dragging is gated by the DraggingScenes flag, which is
' set when a drag starts in this list and cleared on drop or leave.
Imports Lorbeto
Imports SJSpell
Imports SJVars
Imports yW5Lib
Imports System.ComponentModel

Friend Class frmSceneList

    Public Event ClosedForm()                ' Called when form gets closed
    Public Event MovedScenes()
    ''' <summary>
    ''' Raised on double-click with the focused scene's ID and tab 0; the editing itself is done by
    ''' whoever handles the event.
    ''' </summary>
    Public Event EditScene(ByVal ScID As Integer, ByVal WhichTab As Integer)
    ''' <summary>
    ''' WithEvents is what lets the cProject_ handlers below receive the project's SavedScene,
    ''' SavedChar and AddedNew events.
    ''' </summary>
    Private WithEvents cProject As clsProject
    ''' <summary>
    ''' Names given to the status and viewpoint sub-items, so code can find those cells with
    ''' SubItems(name) instead of a column index.
    ''' </summary>
    Private Const nameStatus As String = "STATUS"
    Private Const nameVPTitle As String = "VPTITLE"
    ''' <summary>
    ''' True only between DragStart and a drop or leave in this list; DragOver and DragDrop use it
    ''' to refuse drags that began anywhere else.
    ''' </summary>
    Private DraggingScenes As Boolean
    ''' <summary>
    ''' Area of the row last highlighted during a drag; DragOver hands it to HighlightTarget, and
    ''' drop or leave invalidate it so the highlight is repainted away.
    ''' </summary>
    Private HighlightedScene As Rectangle = New Rectangle(0, 0, 0, 0)

    Public Sub New(ByRef ProjectClass As clsProject)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        cProject = ProjectClass
    End Sub

    ''' <summary>
    ''' Applies the combo's status to each selected row. The status number is SelectedIndex + 1
    ''' because the combo is filled from StatusNames starting at index 1, so the third entry means
    ''' status 3.
    ''' </summary>
    Private Sub cmdChangeSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangeSelected.Click
        ' On any error the failure is logged and Resume Next carries on with the following
        ' statement, so one bad scene does not stop the rest of the loop.
        On Error GoTo dodgy_code

        Dim iSceneID As Integer
        Dim cScene As yW5Lib.clsScene
        Dim lvItem As ListViewItem
        Dim iStatus As Integer = cmbStatus.SelectedIndex + 1
        For Each lvItem In ListScenes.SelectedItems
            ' The comparison uses the displayed text, so rows already showing the chosen status
            ' are skipped and their scenes are not saved again.
            If lvItem.SubItems(nameStatus).Text <> cmbStatus.Text Then
                iSceneID = CInt(lvItem.Tag)
                cScene = cProject.SceneByID(iSceneID)
                cScene.Status = iStatus
                lvItem.SubItems(nameStatus).Text = cmbStatus.Text
                cScene.TriggerSaveEvent()
            End If
        Next

        Exit Sub

dodgy_code:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    ''' <summary>
    ''' Hides without storing the window or column settings; only a user close through FormClosing
    ''' stores them.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Hide()
        cDelay.DoEvents()
    End Sub

    Private Sub frmSceneList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo dodgy_code

        Me.Icon = My.Resources.yWriter5_Ico
        ' Window and column layout are restored under the key "SceneList", the same key that
        ' FormClosing stores them under.
        cSettings.ReadWindowSettings("SceneList", Me, True)
        cSettings.ReadColumnSettings("SceneList", Me.ListScenes)

        If cLang.CurrentLanguage <> "English" Then
            cLang.TranslateForm(Me)
        End If

        'Set default font
        cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))

        Dim i As Integer
        ' Index 0 of StatusNames is skipped, so combo position p always stands for status p + 1.
        For i = 1 To UBound(StatusNames)
            cmbStatus.Items.Add(cLang.GetTranslation(StatusNames(i)))
        Next
        ' Preselecting the first entry keeps SelectedIndex at 0 or above for the status arithmetic
        ' in cmdChangeSelected_Click.
        cmbStatus.SelectedIndex = 0
        FillList()

        Exit Sub

dodgy_code:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub frmSceneList_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only user closes are cancelled and turned into a hide; any other close reason lets the
        ' form close normally without storing settings.
        If eventArgs.CloseReason = CloseReason.UserClosing Then
            eventArgs.Cancel = True
            cSettings.StoreColumnSettings("SceneList", Me.ListScenes)
            cSettings.StoreWindowSettings("SceneList", Me)
            RaiseEvent ClosedForm()
            Me.Hide()
            cDelay.DoEvents()
        End If
    End Sub

    Private Sub ListView1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListScenes.DoubleClick
        On Error GoTo dodgy_code

        ' No focused item means there is no scene to open.
        If ListScenes.FocusedItem Is Nothing Then Exit Sub

        Dim iScene As Integer = CInt(ListScenes.FocusedItem.Tag)
        RaiseEvent EditScene(iScene, 0)

        Exit Sub

dodgy_code:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    ''' <summary>
    ''' Rebuilds every row from the project. It remembers the focused scene's key, clears the list,
    ''' walks the chapters in AllChapters order and each chapter's scenes by position 1 to
    ''' SceneCount, then refocuses the remembered scene if it still has a row.
    ''' </summary>
    Public Sub FillList()
        On Error GoTo dodgy_code

        Dim cChapter As clsChapter
        Dim cScene As clsScene
        Dim lvItem As ListViewItem
        Dim i As Integer
        Dim FSceneID As String
        If ListScenes.FocusedItem IsNot Nothing Then
            FSceneID = CStr(ListScenes.FocusedItem.Tag)
        Else
            FSceneID = ""
        End If

        ' BeginUpdate and EndUpdate suppress repainting while all rows are replaced.
        ListScenes.BeginUpdate()
        ListScenes.Items.Clear()

        For Each cChapter In cProject.AllChapters
            For i = 1 To cChapter.SceneCount
                cScene = cProject.SceneByChID(cChapter.ID, i)
                ' Items.Add(key, text, imageKey) makes the scene ID string the item key, which
                ' UpdateItem and the focus restore below look up with Items(key).
                lvItem = ListScenes.Items.Add(CStr(cScene.ID), "", "")
                SceneToItem(lvItem, cScene)
            Next
        Next

        If ListScenes.Items.Count > 0 Then
            ' Make sure FSID is in range ...
            If Not ListScenes.Items.ContainsKey(FSceneID) Then FSceneID = ""

            ListScenes.Items(0).Selected = False
            If FSceneID <> "" Then
                ListScenes.FocusedItem = ListScenes.Items(FSceneID)
                ' Scrolling to the last row first and then back to the focused row leaves the
                ' focused row near the top of the view.
                ListScenes.EnsureVisible(ListScenes.Items.Count - 1)
                ListScenes.FocusedItem.EnsureVisible()
            End If
        End If
        ListScenes.EndUpdate()

        Exit Sub

dodgy_code:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    ''' <summary>
    ''' Refreshes the single row whose key is the given scene ID; when no row has that key, the
    ''' lookup gives Nothing and nothing changes.
    ''' </summary>
    Public Sub UpdateItem(ByVal ScID As Integer)
        On Error GoTo dodgy_code

        Dim lvItem As ListViewItem
        lvItem = ListScenes.Items(CStr(ScID))
        If lvItem IsNot Nothing Then
            SceneToItem(lvItem, cProject.SceneByID(ScID))
        End If

        Exit Sub

dodgy_code:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    ''' <summary>
    ''' Writes a scene into its row: 0 chapter title, 1 status, 2 reaction or action, 3 word count,
    ''' 4–6 date and time, 7 viewpoint character, 8 scene title, 9–11 duration, and 12 the RTF file
    ''' name.
    ''' </summary>
    Private Sub SceneToItem(ByRef Item As ListViewItem, ByVal cScene As yW5Lib.clsScene)
        On Error GoTo dodgy_code

        Dim iVP As Integer
        Dim cCharacter As yW5Lib.clsCharacter
        iVP = cScene.ViewPointID
        cCharacter = cProject.CharByID(iVP)

        Item.Text = cProject.ChapterByID(cScene.BelongsToChID).Title
        ' Pads the row with empty sub-items until there is one per column, so the indexed writes
        ' below always find a cell.
        Do Until Item.SubItems.Count >= ListScenes.Columns.Count
            Item.SubItems.Add("")
        Loop
        ' The scene's Status value is used directly as an index into both StatusNames and
        ' StatusColours.
        Item.SubItems(1).Text = cLang.GetTranslation(StatusNames(cScene.Status))
        Item.SubItems(1).ForeColor = StatusColours(cScene.Status)
        Item.SubItems(1).Name = nameStatus
        If cScene.ReactionScene Then
            Item.SubItems(2).Text = "R"
        Else
            Item.SubItems(2).Text = "A"
        End If
        Item.SubItems(3).Text = CStr(cScene.Wordcount)
        ' In specific-date mode, column 4 holds the date and column 5 the time, e.g. 14:05 from
        ' "HH:mm", and column 6 is blanked. Otherwise columns 4 to 6 hold the day, hour and minute
        ' values.
        If cScene.SpecificDateMode = True Then
            Item.SubItems(4).Text = CStr(cScene.SpecificDateTime.Date)
            Item.SubItems(5).Text = Format(cScene.SpecificDateTime, "HH:mm")
            Item.SubItems(6).Text = ""
        Else
            Item.SubItems(4).Text = CStr(cScene.Day_Renamed)
            Item.SubItems(5).Text = CStr(cScene.Hour_Renamed)
            Item.SubItems(6).Text = CStr(cScene.Minute_Renamed)
        End If
        Item.SubItems(7).Text = cCharacter.Title
        Item.SubItems(7).Name = nameVPTitle
        Item.SubItems(8).Text = cScene.Title
        ' Scenes flagged Unused get a grey title; all others use the normal window text colour.
        If cScene.Unused Then
            Item.SubItems(8).ForeColor = cColours.GreyInk
        Else
            Item.SubItems(8).ForeColor = SystemColors.WindowText
        End If
        Item.SubItems(9).Text = CStr(cScene.LastsDays)
        Item.SubItems(10).Text = CStr(cScene.LastsHours)
        Item.SubItems(11).Text = CStr(cScene.LastsMinutes)
        ' The file-name column is filled only when the project is not a V6 file.
        If Not cProject.V6File Then
            Item.SubItems(12).Text = cFile.FileOnly(cScene.RTFFilename)
        End If
        ' The tag holds the same ID string as the key; handlers convert it back with CInt.
        Item.Tag = CStr(cScene.ID)

        Exit Sub

dodgy_code:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub cProject_SavedScene(ByVal ID As Integer) Handles cProject.SavedScene
        UpdateItem(ID)
    End Sub

    ''' <summary>
    ''' Puts the character's current title into the viewpoint cell of every row whose scene has that
    ''' character as viewpoint, finding the cell by its nameVPTitle name.
    ''' </summary>
    Private Sub cProject_SavedChar(ByVal ID As Integer) Handles cProject.SavedChar
        On Error GoTo dodgy_code

        ListScenes.BeginUpdate()
        Dim lvItem As ListViewItem
        Dim ScID As Integer
        Dim iVP As Integer
        Dim sTitle As String
        sTitle = cProject.CharByID(ID).Title

        For Each lvItem In ListScenes.Items
            ScID = CInt(lvItem.Tag)
            iVP = cProject.SceneByID(ScID).ViewPointID
            If iVP = ID Then
                lvItem.SubItems(nameVPTitle).Text = sTitle
            End If
        Next
        ListScenes.EndUpdate()

        Exit Sub

dodgy_code:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    ''' <summary>
    ''' A new chapter or scene changes the order of rows, so the whole list is rebuilt rather than
    ''' patched.
    ''' </summary>
    Private Sub cProject_AddedNewChapter(ByVal ID As Integer) Handles cProject.AddedNewChapter
        FillList()
    End Sub

    Private Sub cProject_AddedNewScene(ByVal ID As Integer) Handles cProject.AddedNewScene
        FillList()
    End Sub

    ''' <summary>
    ''' Builds a report table that mirrors the list: a bold header row from the column captions,
    ''' then one row per item in display order holding each sub-item's text. The busy cursor is
    ''' reset after the Try block, so it is restored on error too.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        cSubs.BusyBGmouse()

        Try
            tssStatus.Text = ""

            Dim cReport As New Lorbeto.clsReport(cLog, cSettings, "Scene List")
            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)

            cReport.SetTableBorder(1)
            cReport.SetTablePercentWidth(100)
            cReport.OpenTable("cellpadding=5")
            cReport.OpenRow()
            Dim i As Integer
            For i = 0 To ListScenes.Columns.Count - 1
                cReport.AddCell("<b>" & ListScenes.Columns(i).Text & "</b>", cReport.Class_Header)
            Next
            cReport.CloseRow()

            Dim n As Integer = 0
            For Each it As ListViewItem In ListScenes.Items
                n += 1
                tssStatus.Text = "Printing scene " & n
                cReport.OpenRow()
                For i = 0 To it.SubItems.Count - 1
                    cReport.AddCell(it.SubItems(i).Text)
                Next
                cReport.CloseRow()
            Next
            cReport.CloseTable()
            cReport.AddFooter(Lorbeto.App.Title)
            cReport.Show()

            tssStatus.Text = "Printing Complete"
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        cSubs.NormalMouse()
    End Sub

    ''' <summary>
    ''' Moves the dragged scenes so that they sit just before the scene they were dropped on, in
    ''' that scene's chapter, then saves the chapters and rebuilds the list.
    ''' </summary>
    Private Sub ListScenes_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListScenes.DragDrop
        Try
            If HighlightedScene <> Rectangle.Empty Then
                ListScenes.Invalidate(HighlightedScene)
            End If

            If DraggingScenes = False Then
                Exit Sub
            End If

            If e.Effect <> DragDropEffects.Move Then
                Exit Sub
            End If

            DraggingScenes = False
            ' The data is the array of scene-ID strings that DragStart put into the DataObject.
            Dim items() As String = CType(e.Data.GetData(DataFormats.StringFormat), String())

            If items.Length = 0 Then
                Exit Sub
            End If

            ' e.X and e.Y are screen coordinates and must be converted to client coordinates
            ' before GetItemAt.
            Dim p As Point = ListScenes.PointToClient(New Point(e.X, e.Y))
            Dim lvItem As ListViewItem = ListScenes.GetItemAt(p.X, p.Y)

            If lvItem Is Nothing Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            Dim iNewID As Integer = CInt(lvItem.Tag)
            cProject.SceneByID(iNewID).MarkUpdated(Now)
            Dim iNewChap As Integer = cProject.SceneByID(iNewID).BelongsToChID

            If iNewID <= 0 Then
                Exit Sub
            End If

            Dim i As Integer
            Dim iOldChap As Integer
            ' Each scene is removed from its old chapter, inserted before the target in the new
            ' one, and given the new chapter ID. Dragging scenes 7 and 9 onto scene 4 inserts 7
            ' before 4, then 9 before 4, giving the order 7, 9, 4.
            For i = 0 To items.Length - 1
                Dim MovedScID As Integer = CInt(items(i))
                iOldChap = cProject.SceneByID(MovedScID).BelongsToChID
                cProject.ChapterByID(iOldChap).RemoveSceneByID(MovedScID)
                cProject.ChapterByID(iNewChap).InsertSceneBeforeID(MovedScID, iNewID)
                cProject.SceneByID(MovedScID).BelongsToChID = iNewChap
                cProject.SceneByID(MovedScID).MarkUpdated(Now)
            Next
            'Mark chapters as updated 
            cProject.ChapterByID(iNewChap).Save()
            cProject.ChapterByID(iOldChap).Save()
            ' Focusing the top row makes FillList restore the view to that row after the rebuild.
            ListScenes.FocusedItem = ListScenes.TopItem
            FillList()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListScenes_DragLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListScenes.DragLeave
        Try
            If HighlightedScene <> Rectangle.Empty Then
                ListScenes.Invalidate(HighlightedScene)
            End If
            ' Clearing the flag means a later drop will be ignored unless a new drag starts in
            ' this list.
            DraggingScenes = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListScenes_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListScenes.DragOver
        ' Drags that did not start here show the no-drop cursor.
        If DraggingScenes = False Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        e.Effect = DragDropEffects.Move
        ' Only string data, the form DragStart produces, gets the row under the cursor
        ' highlighted.
        If e.Data.GetDataPresent(DataFormats.StringFormat, False) = True Then
            Dim liHigh As New clsListItemHighlight
            e.Effect = DragDropEffects.Move
            liHigh.HighlightTarget(e, ListScenes, HighlightedScene)
        End If
    End Sub

    Private Sub ListScenes_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListScenes.ItemDrag
        ' Reordering is refused while any scene is locked, and the user is told to close all
        ' editor windows first.
        If cProject.AnyScenesLocked Then
            MsgBox("You can't move scenes around unless all editor windows are closed (including external)")
            Exit Sub
        End If
        DragStart()
    End Sub

    ''' <summary>
    ''' Copies the selected rows' tags into a string array in selection order. The flag is set
    ''' before DoDragDrop because that call does not return until the drag ends, and DragOver checks
    ''' the flag meanwhile.
    ''' </summary>
    Private Sub DragStart(Optional ByVal Effect As DragDropEffects = DragDropEffects.Move)
        Try
            Dim strScenes(ListScenes.SelectedItems.Count - 1) As String
            Dim it As ListViewItem, n As Integer = 0
            For Each it In ListScenes.SelectedItems
                strScenes(n) = CStr(it.Tag)
                n += 1
            Next
            DraggingScenes = True
            DoDragDrop(New DataObject(DataFormats.StringFormat, strScenes), Effect)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListScenes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListScenes.SelectedIndexChanged
    End Sub
End Class
