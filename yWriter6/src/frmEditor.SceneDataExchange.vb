' Moves one scene's data between the project model and the editor's controls, and holds the small
' editing helpers that work on the scene text. DataToForm looks up a scene by ID and loads every
' control from it. FormToData writes the controls back into a scene object. The remaining routines
' change the formatting of the selection in txtMain, fill the viewpoint and scene combos with
' items that carry IDs, and add a blank scene to a chapter. The load raises SuppressComboChange
' and SuppressSnapshot while it sets controls in code and clears Dirty at the end; the save stops
' the word-count and backup timers and restarts them when it finishes.
Imports SJVars

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Shows the scene with ID ScID. When TextToo is False the body in txtMain is left as it is and
    ''' only the other controls are refreshed. An unknown ID is logged and every control is left
    ''' untouched. Most steps sit in their own Try block, so one failing part is logged and the rest
    ''' of the scene still loads.
    ''' </summary>
    Private Sub DataToForm(ByVal ScID As Integer, ByVal TextToo As Boolean)
        ' Display specified scene (including text)

        Dim FromScene As yW5Lib.clsScene = Me.cProject.SceneByID(ScID)
        If FromScene Is Nothing Then
            clsShared.cLog.ShowMinorError("Scene ID " & ScID & " not part of this project", System.Reflection.MethodBase.GetCurrentMethod())
            Exit Sub
        End If

        ' The title is read-only while the load runs and becomes editable again near the end.
        Me.txtTitle.ReadOnly = True

        Dim ThisChapter As yW5Lib.clsChapter = Me.cProject.ChapterByID(FromScene.BelongsToChID)

        ' The indicator is cleared first, so a used scene in a used chapter shows no label. The
        ' chapter check below can still override what the scene's own flag set.
        Me.lblUnusedIndicator.Text = ""
        If FromScene.Unused = True Then
            Me.SetUnusedColours()
            Me.lblUnusedIndicator.Text = "UNUSED SCENE"

        Else
            Me.ResetUnusedColours()
        End If

        Try
            Me.tssChaptername.Text = ThisChapter.Title
            ' A used scene inside an unused or notes-type chapter also gets the unused colours. If
            ' the chapter lookup returned Nothing, reading its Title throws and the exception is
            ' only logged.
            If ThisChapter.Unused = True Or ThisChapter.Type = yW5Lib.ChapterTypes.ChapterNotes Then
                Me.tssChaptername.Text &= " **UNUSED/INFO** "
                Me.lblUnusedIndicator.Text = "Scene within UNUSED/INFO Chapter"
                Me.SetUnusedColours()
            End If

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

        Try
            ' SceneIndex counts from 1, so a value of 1 means the first scene in its chapter. That
            ' scene has nothing before it to join, so the box is disabled and cleared.
            If Me.cProject.ChapterByID(FromScene.BelongsToChID).SceneIndex(ScID) = 1 Then
                Me.chkAppendToPrev.Enabled = False
                Me.chkAppendToPrev.Checked = False
            Else
                Me.chkAppendToPrev.Enabled = True
                Me.chkAppendToPrev.Checked = FromScene.AppendToPrevious
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

        Me.tssFilename.Text = FromScene.RTFFilename

        Me.WordCountTextlength = -1

        Try
            Me.txtTitle.Text = FromScene.Title
            Me.txtDesc.Text = FromScene.DescText

            Me.txtConflict.Text = FromScene.Conflict
            Me.txtGoal.Text = FromScene.Goal
            Me.txtOutcome.Text = FromScene.Outcome

            Me.txtNotes.Text = FromScene.Notes
            ' The notes tab shows an icon only when the notes hold more than whitespace.
            If Trim(Me.txtNotes.Text) = "" Then
                Me.TabNotes.ImageKey = ""
            Else
                Me.TabNotes.ImageKey = "yw_Note_16_ico.ico"
            End If

            ' The goals tab icon appears when any one of goal, outcome or conflict holds text.
            If (Me.txtGoal.Text.Trim() & Me.txtOutcome.Text.Trim() & Me.txtConflict.Text.Trim()) = "" Then
                Me.tabGoals.ImageKey = ""
            Else
                Me.tabGoals.ImageKey = "goal"
            End If

            Try
                Me.txtMain.Focus()
            Catch ex As Exception

            End Try


        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

        ' Append Fields lists and values
        ' --------------------------------------------------------------------------
        Me.FillAllCombos(FromScene)

        '===========================================================================

        Me.SuppressComboChange = True

        Try
            'restore previous setting
            Me.cmbFont.Text = clsShared.cSettings.sGet("EditorFontName", "Segoe UI")
            ' If the stored size setting comes back blank, the combo falls back to size 10.
            Me.cmbFontSize.Text = clsShared.cSettings.sGet("EditorFontSize", 10.0F)

            If Me.cmbFontSize.Text = "" Then
                Me.cmbFontSize.Text = 10.0F
            End If

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

        Try
            Me.optConditions.Checked = FromScene.ExportCondSpecific

            ' Export options are a radio pair, so when the scene is not conditional the "always"
            ' option is selected instead.
            If Me.optConditions.Checked = False Then Me.optAlways.Checked = True

            Me.chkWhenHTML.Checked = FromScene.ExportWhenHTML
            Me.chkWhenText.Checked = FromScene.ExportWhenText
            Me.chkWhenRTF.Checked = FromScene.ExportWhenRTF
            Me.chkWhenRTFChapters.Checked = FromScene.ExportWhenRTFChapters
            Me.chkWhenLatex.Checked = FromScene.ExportWhenLaTeX
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

        ' Fill the scene text
        ' ===========================================================================

        If TextToo Then

            ' SuppressSnapshot stays raised while the body is replaced and is cleared again once
            ' undo history has been reset.
            Me.SuppressSnapshot = True

            Me.txtMain.Text = ""

            Try
                Me.txtMain.Focus()
            Catch ex As Exception

            End Try

            SetIndent(Me.txtMain)

            Try
                Me.txtMain.Font = New Font(CStr(clsShared.cSettings.sGet("EditorFontName", "Segoe UI")), CSng(clsShared.cSettings.sGet("EditorFontSize", 10.0F)))
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
            End Try

            Try
                ' The Rtf setter throws on text that is not valid RTF. The raw string is then
                ' shown as plain text, so a scene stored without RTF markup still loads. Mono
                ' reads any text as RTF, so text that does not start as RTF is shown as plain
                ' text at once.
                If Not clsRTF.IsRTF(FromScene.TextRTF) Then Throw New ArgumentException("Not RTF")
                Me.txtMain.Rtf = FromScene.TextRTF

            Catch ex As Exception
                Me.txtMain.Text = FromScene.TextRTF

            End Try

            ' After the raw load the text is read back through CleanRTF and set again. If that RTF
            ' is rejected, the plain text of TBHidden is used instead. Both undo histories are
            ' then cleared so the user cannot undo back into the loading steps.
            Me.ClearUndo()

            Try
                Me.txtMain.Rtf = Me.CleanRTF
            Catch ex As Exception
                Me.txtMain.Text = Me.TBHidden.Text
            End Try

            Me.txtMain.ClearUndo()

            Me.SuppressSnapshot = False

            Try
                Me.txtMain.Focus()
            Catch ex As Exception

            End Try

            Try
                ' The font combos now show the font at the caret of the loaded text, which
                ' replaces the saved setting applied above.
                Me.cmbFont.Text = Me.txtMain.SelectionFont.Name
                Me.cmbFontSize.Text = Me.txtMain.SelectionFont.Size()

            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
            End Try

            Me.SetForeColour(Me.FGColour)

        End If

        If FromScene.ReactionScene = True Then
            Me.optReaction.Checked = True
        Else
            Me.optAction.Checked = True
        End If

        Me.SetGoalsLabels()

        If FromScene.SubPlot = True Then
            Me.optSubplot.Checked = True
        Else
            Me.optPlot.Checked = True
        End If

        Try
            Dim i As Integer
            For i = 1 To 4
                ' Stored fields count from 1 while the combo counts from 0, so a stored 3 selects
                ' index 2. A stored 0 gives -1 and falls back to the first entry. An index beyond
                ' the list throws, and the remaining fields are then skipped.
                Me.cmbFieldVal(i - 1).SelectedIndex = FromScene.Field(i) - 1 '0-based
                If Me.cmbFieldVal(i - 1).SelectedIndex = -1 Then
                    Me.cmbFieldVal(i - 1).SelectedIndex = 0
                End If
            Next

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

        Me.txtTags.Text = FromScene.Tags

        Me.txtDay.Text = FromScene.Day_Renamed
        ' The hour and minute are used directly as list indexes. FormToData later reads them back
        ' with Val of the item text, so the values survive the round trip only when each item's
        ' text equals its index.
        Me.cmbHour.SelectedIndex = FromScene.Hour_Renamed
        Me.cmbMinute.SelectedIndex = FromScene.Minute_Renamed

        Try
            ' There are three cases. A scene in specific-date mode shows its date and time. A
            ' scene whose day, hour and minute are all 0 takes the mode from the saved setting.
            ' Any other scene shows the day/hour/minute frame.
            If FromScene.SpecificDateMode Then
                Me.ShowSpecificDateFrame()
                Me.lblSpecificDate.Text = FromScene.SpecificDateTime.Date
                Me.lblSpecificTime.Text = Format(FromScene.SpecificDateTime, "HH:mm")
            ElseIf FromScene.Day_Renamed = 0 And FromScene.Hour_Renamed = 0 And FromScene.Minute_Renamed = 0 Then
                Me.ReadDateModeSetting()
            Else
                Me.ShowDHMFrame()
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

        Try
            ' Negative stored durations are shown as 0.
            Me.txtLastsDays.Text = IIf(FromScene.LastsDays > 0, FromScene.LastsDays, 0)
            Me.cmbLastsHours.SelectedIndex = IIf(FromScene.LastsHours > 0, FromScene.LastsHours, 0)
            Me.cmbLastsMinutes.SelectedIndex = IIf(FromScene.LastsMinutes > 0, FromScene.LastsMinutes, 0)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

        Try
            Me.txtMain.Focus()
        Catch ex As Exception

        End Try

        Me.ShowSceneWordCount()

        Me.DisplayTabIcons()

        Me.ReadFontBarSetting()

        Me.ReadAllowTabsSetting()

        Me.txtImageFile.Text = FromScene.ImageFile

        If Trim(Me.txtImageFile.Text) = "" Then
            Me.tabImage.ImageKey = ""
        Else
            Me.tabImage.ImageKey = "yw_Art_16.ico"
        End If

        Me.ProjectImageFolder = Me.cProject.ImagesFolder
        modSubs.DisplayImage(Me.cProject, Me.txtImageFile.Text, Me.Picture1, Me.Image2, Me.tabImage)

        Try
            Me.txtMain.Focus()
        Catch ex As Exception

        End Try

        Me.txtTitle.ReadOnly = False

        Me.SuppressComboChange = False

        ' Pending window messages are processed before Dirty is cleared, so the form ends the load
        ' marked as unchanged.
        Lorbeto.cDelay.DoEvents()

        Me.Dirty = False

    End Sub

    ''' <summary>
    ''' Copies the controls into cScene. With On Error plus Resume Next, a statement that fails is
    ''' logged and skipped, so the rest of the scene is still saved. The word-count and backup
    ''' timers are stopped for the duration and restarted at the end.
    ''' </summary>
    Private Sub FormToData(ByRef cScene As yW5Lib.clsScene)
        ' Update specified scene with form controls
        ' ===========================================================================

        On Error GoTo L0

        StopWCTimer()

        StopBackupTimer()

        Dim i As Integer

        Dim lViewpoint As Integer
        ' With no viewpoint selected, lViewpoint keeps its default 0 and that value is still
        ' passed to the viewpoint calls below.
        If Me.cmbViewpoint.SelectedIndex >= 0 Then
            Dim tmpcli As Lorbeto.clsComboItem = Me.cmbViewpoint.SelectedItem
            lViewpoint = tmpcli.ID
        Else
            clsShared.cLog.AddAction("Viewpoint not set", Reflection.MethodBase.GetCurrentMethod())
        End If

        'use active control for viewpoint
        If cScene.ContainsCharID(lViewpoint) Then
            ' If the character already belongs to the scene, the viewpoint is changed only when it
            ' differs. Otherwise SetViewpointByID is used.
            If cScene.ViewPointID <> lViewpoint Then
                cScene.ChangeViewpointByID(lViewpoint)
            End If
        Else
            cScene.SetViewpointByID(lViewpoint)
        End If

        cScene.Title = Me.txtTitle.Text
        cScene.DescText = Me.txtDesc.Text

        cScene.Goal = Me.txtGoal.Text
        cScene.Conflict = Me.txtConflict.Text
        cScene.Outcome = Me.txtOutcome.Text

        cScene.Notes = Me.txtNotes.Text

        cScene.ExportCondSpecific = Me.optConditions.Checked

        cScene.ExportWhenHTML = Me.chkWhenHTML.Checked
        cScene.ExportWhenText = Me.chkWhenText.Checked
        cScene.ExportWhenRTF = Me.chkWhenRTF.Checked
        cScene.ExportWhenRTFChapters = Me.chkWhenRTFChapters.Checked
        cScene.ExportWhenLaTeX = Me.chkWhenLatex.Checked

        cScene.AppendToPrevious = Me.chkAppendToPrev.Checked

        If Trim(Me.txtNotes.Text) = "" Then
            Me.TabNotes.ImageKey = ""
        Else
            Me.TabNotes.ImageKey = "yw_Note_16_ico.ico"
        End If


        ' A visible day/hour/minute frame switches specific-date mode off. Otherwise a parseable
        ' date label switches it on, and an unreadable time becomes midnight. For example, a date
        ' label with time "14:30" stores that date at 14:30:00. If neither case holds, the mode is
        ' left as it was.
        If Me.fraDHM.Visible = True Then
            cScene.SpecificDateMode = False
        ElseIf IsDate(Me.lblSpecificDate.Text) Then
            If IsDate(Me.lblSpecificTime.Text) = False Then
                Me.lblSpecificTime.Text = "00:00"
            End If
            cScene.SpecificDateMode = True
            Dim tmpTime As Date = TimeValue(Me.lblSpecificTime.Text)
            cScene.SpecificDateTime = DateValue(Me.lblSpecificDate.Text).Add(New TimeSpan(tmpTime.Hour, tmpTime.Minute, 0))

        End If


        'save rtfText
        cScene.TextRTF = Me.CleanRTF

        ' Save fields
        For i = 1 To 4
            ' This converts back to 1-based values: index 0 stores 1, and a combo with nothing
            ' selected (-1) stores 0.
            cScene.Field(i) = Me.cmbFieldVal(i - 1).SelectedIndex + 1 '1-based
        Next

        'Save status
        cScene.Status = Me.cmbStatus.SelectedIndex + 1

        ' Only optAction counts as action, so any other state of the pair saves the scene as a
        ' reaction scene.
        If Me.optAction.Checked = True Then
            cScene.ReactionScene = False
        Else
            cScene.ReactionScene = True
        End If

        If Me.optPlot.Checked = True Then
            cScene.SubPlot = False
        Else
            cScene.SubPlot = True ' macro/sub-plot
        End If

        cScene.Tags = Me.txtTags.Text

        ' Val reads the leading number only, so "12abc" saves 12 and a blank box saves 0.
        cScene.Day_Renamed = Val(Me.txtDay.Text)
        cScene.Hour_Renamed = Val(Me.cmbHour.Text)  'no update when day and specific are toggled
        cScene.Minute_Renamed = Val(Me.cmbMinute.Text)

        cScene.LastsDays = Val(Me.txtLastsDays.Text)
        cScene.LastsHours = Val(Me.cmbLastsHours.Text)
        cScene.LastsMinutes = Val(Me.cmbLastsMinutes.Text)

        cScene.ImageFile = Me.txtImageFile.Text


        Me.StartWCTimer()

        Me.StartBackupTimer()

        ' Exit Sub keeps the normal path from running on into the error handler.
        Exit Sub

L0:
        ' Resume Next continues with the statement after the one that failed.
        clsShared.cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub

    ' Mark scene text with font
    ' --------------------------------------------------------------------------
    Private Sub MarkSelectionBold()

        Try
            ' Xor flips only the bold bit, so a bold italic selection becomes italic and a plain
            ' one becomes bold. A selection with mixed fonts has no single SelectionFont, so the
            ' exception is logged and nothing changes.
            Me.txtMain.SelectionFont = New Font(txtMain.SelectionFont, Me.txtMain.SelectionFont.Style Xor Drawing.FontStyle.Bold)

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub MarkSelectionItalic()

        Try
            ' Toggles italic in the same way as bold.
            Me.txtMain.SelectionFont = New Font(txtMain.SelectionFont, Me.txtMain.SelectionFont.Style Xor Drawing.FontStyle.Italic)

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub MarkSelectionUnderline()

        Try
            ' Toggles underline in the same way as bold.
            Me.txtMain.SelectionFont = New Font(txtMain.SelectionFont, Me.txtMain.SelectionFont.Style Xor Drawing.FontStyle.Underline)

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub MarkSelectionStrikethrough()

        Try
            ' Toggles strikeout in the same way as bold.
            Me.txtMain.SelectionFont = New Font(txtMain.SelectionFont, Me.txtMain.SelectionFont.Style Xor Drawing.FontStyle.Strikeout)

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub ClearSelectionFormatting()

        Try
            ' Writing the selection back as a plain string replaces the formatted runs with
            ' unformatted text.
            Dim s As String = Me.txtMain.SelectedText
            Me.txtMain.SelectedText = s

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    ' Mark scene text with a comment tag and cursor within
    ' --------------------------------------------------------------------------
    Private Sub MarkSelectionComment()

        Try
            Dim s As Integer, t As Integer, u As String
            s = Me.txtMain.SelectionStart
            t = Me.txtMain.SelectionLength
            u = Me.txtMain.SelectedRtf

            Me.txtMain.SelectedText = "/*  */"
            Me.txtMain.Select(s + 3, 0)
            Me.txtMain.SelectedRtf = u
            Me.txtMain.Select(s, 0) 'go back to beginning of comment

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    ' -------------------------------------------------------------------------
    '   Fill Lists etc, and miscellaneous routines
    ' ==========================================================================
    Private Sub FillCharCombo()
        ' Fill viewpoint combo with characters
        ' ============================================================================

        Dim tempChar As yW5Lib.clsCharacter
        ' Each item carries the character's ID and shows its Title. FormToData reads the ID back
        ' from the selected item.
        Dim cli As Lorbeto.clsComboItem

        Try
            Me.cmbViewpoint.Items.Clear()
            Me.cmbViewpoint.DisplayMember = "Title"

            For Each tempChar In cProject.Chars

                cli = New Lorbeto.clsComboItem(tempChar.ID, tempChar.Title)
                Me.cmbViewpoint.Items.Add(cli)

            Next

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub FillSceneCombo()
        ' Called when the form is first shown or refreshed
        'NB now sorted by scene order.

        Me.SuppressComboChange = True
        ' Lists only the scenes of the chapter that holds LocalScID, in chapter order from 1 to
        ' SceneCount. Finally restores the layout and lowers the flag even when the fill fails.
        Me.cmbScene.SuspendLayout()

        Try
            Dim ChID As Integer = Me.cProject.SceneByID(Me.LocalScID).BelongsToChID

            Me.cmbScene.Items.Clear()
            Me.cmbScene.DisplayMember = "Title"

            Dim j As Integer
            Dim cli As Lorbeto.clsComboItem
            Dim tmpSc As yW5Lib.clsScene

            For j = 1 To Me.cProject.ChapterByID(ChID).SceneCount
                tmpSc = Me.cProject.SceneByChID(ChID, j)
                cli = New Lorbeto.clsComboItem(tmpSc.ID, tmpSc.Title)
                Me.cmbScene.Items.Add(cli)

            Next

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())

        Finally
            Me.cmbScene.ResumeLayout()
            Me.SuppressComboChange = False

        End Try

    End Sub

    ' -------------------------------------------------------------------------
    '   Add/Move/Delete scenes
    ' =========================================================================
    Private Function AddSceneToChapter(ByVal ChID As Integer) As Integer
        ' Add scene with blank text
        ' ============================================================================

        Dim NewSceneID As Integer

        Try
            ' The scene is created in the project and its ID is then appended to the chapter's
            ' list. If either step throws, the error is logged and the function returns Integer's
            ' default of 0.
            NewSceneID = Me.cProject.AddNewScene(ChID)
            Me.cProject.ChapterByID(ChID).AddSceneID(NewSceneID)
            Return NewSceneID


        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Function


End Class
