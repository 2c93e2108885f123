' Search, replace, autosave, colour choice, spell checking, snapshot undo and name highlighting
' for the scene editor form, all working on txtMain. Find and replace turn the caret position into
' a one-based InStr start, act on the match and offer to wrap to the top on a miss. Undo keeps
' whole RTF snapshots in the one-based colUndo collection, with iUndo pointing at the current one;
' StoreSnap trims the redo tail before it adds, and Undo and Redo raise SuppressSnapshot while
' they swap text. SpellCheck colours a hidden copy of the text, copies it back and then calls
' HighlightCharLocItemsIfNeeded. AutoBackup writes the scene RTF into today's backup folder and
' then moves that file into a zip.
Imports Lorbeto
Imports SJVars.clsShared

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Remembers the search string and case flag in CurrentSearchString and CurrentSensitive, then
    ''' searches from one character past the selection start. For example, a selection starting at
    ''' index 10 gives start 11 and an InStr start of 12, which is zero-based index 11, so a match
    ''' already selected at index 10 is skipped.
    ''' </summary>
    Private Sub FindNext(ByVal SearchString As String, ByVal Sensitive As Boolean)
        On Error GoTo ErrHandler
        Dim start As Integer = txtMain.SelectionStart + 1
        Dim found As Integer
        CurrentSearchString = SearchString
        CurrentSensitive = Sensitive
        found = start
        ' With the caret at the very top and nothing selected, the search starts at the first character.
        If start = 1 And txtMain.SelectionLength = 0 Then found = 0
        If Sensitive Then
            ' The case-insensitive search lowercases both strings, so the positions it returns
            ' still line up with the original text.
            found = InStr(found + 1, txtMain.Text, SearchString)
        Else
            found = InStr(found + 1, LCase(txtMain.Text), LCase(SearchString))
        End If
        If found > 0 Then
            ' InStr gives a one-based position while Select takes a zero-based index, hence the
            ' minus one.
            txtMain.Select(found - 1, Len(SearchString))
        Else
            ' A start of 1 or 2 means the caret was already at or next to the top, so there is
            ' nothing earlier to wrap to and the user is told there are no more matches.
            If start > 2 Then
                If cLang.TransMsgBox("Search string not found. Start at top?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    txtMain.Select(0, 0)
                    Find_DoFind(SearchString, Sensitive)
                End If
            Else
                cLang.TransMsgBox("No more matches")
            End If
        End If
        Exit Sub

ErrHandler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        ' Logs the error and carries on with the statement after the one that failed.
        Resume Next
    End Sub

    ''' <summary>
    ''' When the current selection already equals the search string (compared after ToLower if not
    ''' case-sensitive), it is replaced and nothing else happens; otherwise the next match is
    ''' replaced straight away, with no intermediate selection step.
    ''' </summary>
    Private Sub Find_DoReplace(ByVal SearchString As String, ByVal ReplaceWith As String, ByVal Sensitive As Boolean) Handles Find.DoReplace
        On Error GoTo ErrHandler
        Dim start, found As Integer
        If Sensitive Then
            If txtMain.SelectedText = SearchString Then
                txtMain.SelectedText = ReplaceWith
                Exit Sub
            End If
        Else
            If txtMain.SelectedText.ToLower = SearchString.ToLower Then
                txtMain.SelectedText = ReplaceWith
                Exit Sub
            End If
        End If

        ' Uses the same start position rules as FindNext, so the match is searched for from one
        ' past the selection start.
        start = txtMain.SelectionStart + 1
        found = start
        ' With the caret at the very top and nothing selected, the search starts at the first character.
        If start = 1 And txtMain.SelectionLength = 0 Then found = 0
        If Sensitive Then
            found = InStr(found + 1, txtMain.Text, SearchString)
        Else
            found = InStr(found + 1, LCase(txtMain.Text), LCase(SearchString))
        End If

        If found > 0 Then
            ' InStr returned a one-based position and ReplaceAt expects a zero-based index.
            ReplaceAt(found - 1, SearchString, ReplaceWith)
        Else
            ' After a wrap, SelectionStart is 0, so start is 1. A second miss therefore reports
            ' "No more matches" instead of asking again, which ends the recursion.
            If start > 2 Then
                If cLang.TransMsgBox("Search string not found. Start at top?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    txtMain.Select(0, 0)
                    Find_DoReplace(SearchString, ReplaceWith, Sensitive)
                End If
            Else
                cLang.TransMsgBox("No more matches")
            End If
        End If
        Exit Sub

ErrHandler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub Find_DoReplaceAll(ByVal SearchString As String, ByVal ReplaceWith As String, ByVal Sensitive As Boolean) Handles Find.DoReplaceAll
        On Error GoTo ErrHandler

        ' Replacing a string with itself would change nothing, so the method returns before
        ' touching the text.
        If Sensitive And SearchString = ReplaceWith Then Exit Sub
        If Not Sensitive And cText.StringsEqual(SearchString, ReplaceWith) Then Exit Sub

        Dim LastFound As Integer
        Dim found As Integer
        If Sensitive Then
            found = InStr(1, txtMain.Text, SearchString)
        Else
            ' CompareMethod.Text makes InStr ignore case without lowercasing a copy of the text.
            found = InStr(1, txtMain.Text, SearchString, CompareMethod.Text)
        End If

        If found > 0 Then
            ' len_search holds the length of the replacement, so each later search starts just
            ' past the inserted text. For example, with "cat" replaced by "dog" at position 5, the
            ' next search starts at 8. With "a" replaced by "aa" at 5, it starts at 7, so the
            ' inserted text is never matched again.
            Dim len_search As Integer = Len(ReplaceWith)

            While found > 0

                ReplaceAt(found - 1, SearchString, ReplaceWith)

                Dim len_text As Integer = Len(txtMain.Text)
                ' Stops once the next start position would fall past the end of the text as it
                ' stands after the replacement.
                If found + len_search > len_text Then
                    Exit While
                End If
                LastFound = found
                If Sensitive Then
                    found = InStr(found + len_search, txtMain.Text, SearchString)
                Else
                    found = InStr(found + len_search, txtMain.Text, SearchString, CompareMethod.Text)
                End If
                ' This stops the loop if a search ever moves backward.
                If found < LastFound Then
                    Exit While
                End If
            End While
            ' Puts the caret back at the top after all replacements.
            txtMain.Select(0, 0)
        End If

        Exit Sub

ErrHandler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    ''' <summary>
    ''' CursorLoc is a zero-based index. The replacement goes through SelectedText, so exactly
    ''' Len(SearchString) characters at that point are swapped inside the control.
    ''' </summary>
    Private Sub ReplaceAt(ByVal CursorLoc As Integer, ByVal SearchString As String, ByVal ReplaceWith As String)
        Try
            txtMain.Select(CursorLoc, Len(SearchString))
            txtMain.SelectedText = ReplaceWith
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Sets EditorDone and stops the timers, the handlers and any speech before raising Finished
    ''' with the scene ID, so whatever handles Finished meets an editor that is already quiet.
    ''' </summary>
    Private Sub ExitForm()
        On Error GoTo ErrHandler

        EditorDone = True

        TimerFillFontCombo.Stop()
        StopWCTimer()
        StopBackupTimer()
        RemoveAllHandlers()

        If Talking Then StopTalking()

        RaiseEvent Finished(LocalScID)

        Exit Sub

ErrHandler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' ForceIt skips only the unchanged-content check. Empty text is never backed up, whatever the
    ''' flag.
    ''' </summary>
    Private Sub AutoBackup(ByVal ForceIt As Boolean)

        Dim SequentialFilename As String = ""
        Dim DoSequential As Boolean

        On Error GoTo ErrHandler

        'don't save if it's empty - prevent overwriting safely saved content with nothing
        If txtMain.Text.Trim = "" Then Exit Sub

        'don't save if nothing's changed
        Dim original As String = txtMain.Rtf
        ' PreviousBackupContent is updated at the end of every run that gets that far, including
        ' runs that wrote no file, so this compares against the last call rather than the last
        ' file written.
        If Not ForceIt Then
            If PreviousBackupContent = original Then Exit Sub
        End If

        ' The title becomes part of the file name: characters that are bad in file names are
        ' stripped, the result is trimmed and then cut to MAXUNDO characters.
        Dim TitleNugget As String = txtTitle.Text

        If TitleNugget <> "" Then
            TitleNugget = cFile.StripBadFileChar(TitleNugget).Trim()
            If TitleNugget.Length > MAXUNDO Then TitleNugget = TitleNugget.Substring(0, MAXUNDO)
        End If

        Dim z As New SJZip.clsZip

        Dim tick As String = Format(Now, "HH.mm.ss")
        Dim SequentialText As String = "Sc" & LocalScID

        cProject.MakeAutoBackupFolder()

        Dim BackupFolder As String = cProject.TodaysBackupFolder

        cFile.MkMissingDir(BackupFolder)

        ' In sequential mode a file is written only on every SequentialFrequency-th call (5 by
        ' default) or on the first call. With 5, calls one to four only raise the counter, and
        ' call five writes a file and resets it to zero. With sequential mode off, a file without
        ' a time stamp is written on every call.
        If cSettings.sGet("AutoBackupSequential", True) Then
            SequentialBackupTimer += 1
            If SequentialBackupTimer >= cSettings.sGet("SequentialFrequency", 5) Or FirstBackup Then
                SequentialBackupTimer = 0  'zero it - forces a backup

                ' V6 projects name the file from the project name, the scene file name, the time
                ' and the title. Other projects use "Sc" plus the scene ID, the time, the title
                ' and the scene's RTF file name.
                If cProject.V6File Then
                    SequentialFilename = IO.Path.Combine(BackupFolder, cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)))
                    SequentialFilename &= " " & cFile.FileWithoutExt(cFile.FileOnly(cProject.SceneByID(LocalScID).RTFFilename))
                    SequentialFilename &= " " & tick & " " & TitleNugget & ".rtf"
                Else
                    SequentialFilename = IO.Path.Combine(BackupFolder, SequentialText & " " & tick & " " & TitleNugget & " " & cFile.FileOnly(cProject.SceneByID(LocalScID).RTFFilename))
                End If

                ' If the write fails, it is retried once with the title part taken out of the
                ' name.
                If Not cFile.WriteTextFile(SequentialFilename, original, False) Then
                    SequentialFilename = Replace(SequentialFilename, " " & TitleNugget, "")
                    cFile.WriteTextFile(SequentialFilename, original, False)
                End If

                DoSequential = True
                FirstBackup = False

            End If
        Else
            SequentialFilename = IO.Path.Combine(BackupFolder, SequentialText & " " & TitleNugget & " " & cFile.FileOnly(cProject.SceneByID(LocalScID).RTFFilename))
            If Not cFile.WriteTextFile(SequentialFilename, original, False) Then
                SequentialFilename = Replace(SequentialFilename, " " & TitleNugget, "")
                cFile.WriteTextFile(SequentialFilename, original, False)
            End If
            DoSequential = True
        End If

        If DoSequential Then
            tssStatus.Text = "Last Autosave: " & Format(Now, "HH:mm:ss")
            ' The file is added to SequentialSceneBackups.zip in the same folder, and the loose
            ' copy is erased only when adding it to the zip succeeded.
            If z.AddFileToZip(IO.Path.Combine(BackupFolder, "SequentialSceneBackups.zip"), SequentialFilename) Then
                cFile.EraseFile(SequentialFilename)
            End If
        End If

        PreviousBackupContent = original

        Exit Sub

ErrHandler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' The Static index survives between calls and cycles 1 to 5, so the first call returns the
    ''' first tip and the sixth call returns it again.
    ''' </summary>
    Private Function NextReminder() As String
        Static ReminderIndex As Integer
        Dim Reminder As String = ""
        ReminderIndex += 1
        If ReminderIndex > 5 Then ReminderIndex = 1
        Select Case ReminderIndex
            Case 1 : Reminder = "Enclose comments in your scenes between /* these programming-style markers */ and they won't be included in the wordcount."
            Case 2 : Reminder = "Sometimes it's quicker to rewrite a short scene from scratch than to keep editing it."
            Case 3 : Reminder = "Use all five senses: taste, touch, smell, hearing and sight."
            Case 4 : Reminder = "Break long scenes into smaller pieces to make rewriting easier. You can join them up again later."
            Case 5 : Reminder = "Take a 5-10 minute break every hour. Walk, exercise, make a drink."
        End Select

        Return Reminder

    End Function

    ''' <summary>
    ''' The dialog opens on the current background colour. On OK the colour is applied, saved under
    ''' "EditorBG5" and followed by an unforced spell check and a SettingsChanged event. Cancel
    ''' leaves everything unchanged.
    ''' </summary>
    Public Sub ChooseBGColour()

        Try
            With ColorDialog1
                .Color = BGColour
                .FullOpen = True
                .SolidColorOnly = True

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    BGColour = .Color
                    SetBackcolour()
                    cSettings.sSet("EditorBG5", BGColour)
                    SpellCheck(False)
                    RaiseEvent SettingsChanged(LocalScID)
                End If

            End With

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Works like ChooseBGColour, but for the text colour, saved under "EditorFG5".
    ''' </summary>
    Private Sub ChooseFGColour()

        Try
            With ColorDialog1
                .Color = FGColour
                .FullOpen = True
                .SolidColorOnly = True

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    FGColour = .Color
                    SetForeColour(FGColour)
                    cSettings.sSet("EditorFG5", FGColour)
                    SpellCheck(False)
                    RaiseEvent SettingsChanged(LocalScID)
                End If

            End With

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' SuppressSnapshot stays raised while the text is rewritten, and the Finally block clears it
    ''' along with AlreadySpellChecking. When not forced and the spelling menu is unchecked, only
    ''' the highlighting is redone.
    ''' </summary>
    Private Sub SpellCheck(ByVal Force As Boolean)
        Try
            SuppressSnapshot = True

            If Not Force Then
                If Not mnuSpellingOn.Checked Then
                    HighlightCharLocItemsIfNeeded()
                    Exit Sub
                End If
            End If

            If AlreadySpellChecking Then Exit Sub

            AlreadySpellChecking = True

            ' The colouring happens on the hidden TBHidden copy, which is copied back into txtMain
            ' in one step while its layout is suspended.
            TBHidden.Rtf = cRTF.GetRTF(txtMain)
            ResetFontColour(TBHidden)
            cSpell.SpellCheckRichText(TBHidden, FGColour, Spellingcolour)
            txtMain.SuspendLayout()
            CopyTextBoxToMain(TBHidden)

            HighlightCharLocItemsIfNeeded()

            txtMain.ResumeLayout()
            cLog.AddAction("Spell check complete")

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        Finally
            SuppressSnapshot = False
            AlreadySpellChecking = False
        End Try
    End Sub

    ''' <summary>
    ''' The built-in RichTextBox undo is cleared so that only this snapshot list is used. colUndo is
    ''' one-based, and iUndo is the number of the snapshot currently shown.
    ''' </summary>
    Private Sub StoreSnap(ByVal Force As Boolean)

        txtMain.ClearUndo()

        'if any clauses deleted from the top, kill them here
        If iUndo > 0 Then
            While colUndo.Count > iUndo
                colUndo.Remove(colUndo.Count)
            End While
        End If

        'check count
        If colUndo.Count > MAXUNDO Then colUndo.Remove(1)

        If Force Or colUndo.Count = 0 Then
            colUndo.Add(txtMain.Rtf)
        Else
            ' An unforced snapshot is kept only if the RTF length differs from the last snapshot
            ' by more than 25 characters. For example, 1000 against 1020 is skipped, but 1000
            ' against 1030 is stored.
            If Math.Abs(txtMain.Rtf.Length - CStr(colUndo(colUndo.Count)).Length) > 25 Then
                colUndo.Add(txtMain.Rtf)
            End If
        End If

        iUndo = colUndo.Count

    End Sub

    ''' <summary>
    ''' Loads snapshot iUndo and then steps back. With three snapshots and iUndo at 3, snapshot 3 is
    ''' shown and iUndo becomes 2. StorePos and RestorePos surround the swap.
    ''' </summary>
    Private Sub Undo()

        On Error Resume Next
        SuppressSnapshot = True

        StorePos()

        If iUndo >= 1 Then
            txtMain.Rtf = CStr(colUndo(iUndo))
            txtMain.ClearUndo()
            iUndo -= 1
        End If

        RestorePos()

        SuppressSnapshot = False

    End Sub

    ''' <summary>
    ''' Loads the snapshot after iUndo and steps forward. With iUndo at 2 out of three snapshots,
    ''' snapshot 3 is shown and iUndo becomes 3.
    ''' </summary>
    Private Sub Redo()

        On Error Resume Next
        SuppressSnapshot = True

        StorePos()

        If iUndo < colUndo.Count Then
            txtMain.Rtf = CStr(colUndo(iUndo + 1))
            txtMain.ClearUndo()
            iUndo += 1
        End If

        RestorePos()

        SuppressSnapshot = False

    End Sub

    ''' <summary>
    ''' Empties both the snapshot list and the control's own undo buffer.
    ''' </summary>
    Private Sub ClearUndo()
        colUndo.Clear()
        iUndo = 0
        txtMain.ClearUndo()
    End Sub

    ''' <summary>
    ''' BoxText is read once, because colouring changes only formatting and not the text. Only
    ''' characters whose title is longer than two characters are marked, and each is marked by
    ''' title, full name and every AKA.
    ''' </summary>
    Private Sub HighlightCharacters(ByRef RTF As RichTextBox, ByVal MarkingColour As Color)

        Dim BoxText As String = RTF.Text

        Try
            For Each ch As yW5Lib.clsCharacter In cProject.Chars
                If ch.Title.Length > 2 Then
                    MarkString(RTF, BoxText, ch.Title, MarkingColour)
                    MarkString(RTF, BoxText, ch.FullName, MarkingColour)
                    For Each s As String In ch.AKAArray
                        MarkString(RTF, BoxText, s.Trim(), MarkingColour)
                    Next s
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The Contains test on the plain text is a cheap case-sensitive check before the Find loop.
    ''' Each hit is coloured, and the search resumes one character later, so overlapping matches are
    ''' coloured too. The loop ends when Find returns -1.
    ''' </summary>
    Private Sub MarkString(ByRef RTFBox As RichTextBox, ByVal strPlain As String, ByVal strString As String, ByVal MarkingColour As Color)
        If (RTFBox.TextLength <> 0) AndAlso (strPlain.Contains(strString)) Then
            Dim intPosition As Integer = 0
            strString = strString.Trim
            If strString <> "" Then
                Try
                    Do
                        intPosition = RTFBox.Find(strString, intPosition, RichTextBoxFinds.MatchCase)
                        If intPosition >= 0 Then
                            RTFBox.Select(intPosition, strString.Length)
                            RTFBox.SelectionColor = MarkingColour
                            intPosition += 1
                        End If
                    Loop While intPosition >= 0
                Catch ex As Exception
                    cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The title needs more than two characters, but each AKA needs only more than one character,
    ''' and AKAs are checked even when the title is short.
    ''' </summary>
    Private Sub HighlightLocations(ByRef RTF As RichTextBox, ByVal MarkingColour As Color)

        Dim BoxText As String = RTF.Text

        Try
            For Each lo As yW5Lib.clsLocation In cProject.Locations
                If lo.Title.Length > 2 Then
                    MarkString(RTF, BoxText, lo.Title, MarkingColour)
                End If
                For Each s As String In lo.AKAArray
                    With s
                        If .Length > 1 Then
                            MarkString(RTF, BoxText, .Trim(), MarkingColour)
                        End If
                    End With
                Next

            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Only the title has a length limit here; every AKA is marked after trimming.
    ''' </summary>
    Private Sub HighlightItems(ByRef RTF As RichTextBox, ByVal MarkingColour As Color)

        Dim BoxText As String = RTF.Text

        Try
            For Each it As yW5Lib.clsItem In cProject.Items
                If Len(it.Title) > 2 Then
                    MarkString(RTF, BoxText, it.Title, MarkingColour)
                End If
                For Each s As String In it.AKAArray
                    MarkString(RTF, BoxText, s.Trim(), MarkingColour)
                Next
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' The selection must be a single word with no spaces. It goes through CleanPunctuation and
    ''' Trim, replaces "@@@" in the Url template, and the result is passed to RunFile.
    ''' </summary>
    Private Sub WordLookup(ByVal Url As String)
        Try
            Dim strWord As String = Trim(txtMain.SelectedText)

            If strWord = "" Then
                cLang.TransMsgBox("Please select a word")
                Exit Sub
            End If

            If InStr(strWord, " ") > 0 Then
                cLang.TransMsgBox("Please select a single word")
                Exit Sub
            End If

            cSpell.CleanPunctuation(strWord)
            strWord = Trim(strWord)

            cFile.RunFile(Replace(Url, "@@@", strWord))

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
