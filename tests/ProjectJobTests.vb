Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms
Imports Xunit
Imports yW5Lib

' Project jobs from the running program: new, wizard, open, recent, save, convert, close, exit,
' settings, backups, the command line and the debug tools.
Public Class ProjectJobTests

    ''' <summary>
    ''' The job runs inside PerformClick, and its dialogs open modally from there, so every answer
    ''' has to be queued before the click. The harness timer then gives each dialog to the first
    ''' queued answer that accepts it, and each answer is used only once.
    ''' </summary>
    <Fact>
    Public Sub NewProjectIsSavedUnderTheNameGivenAndTheOldOneUnlocked()
        Dim ProjectFile As String = MakeNovel()
        Dim NewFile As String = Path.Combine(NewFolder(), "Second.yw5")
        ' Opening through the recent menu locks ProjectFile. The ".lock" check further down shows
        ' that the new project releases that lock.
        Using Program As New ProgramWindow(ProjectFile)
            Program.AnswerMessage("create a new project", "OK")
            Program.AnswerFile(NewFile)
            Program.Main.mnuNewProj.PerformClick()
            ' Checked straight after the click. This works because PerformClick returns only after
            ' the job and all its dialogs have finished.
            Assert.False(File.Exists(ProjectFile & ".lock"))
            Assert.Equal(NewFile, Program.Project.FileWithPath)
            Assert.True(File.Exists(NewFile))
            ' A .yw5 project gets an RTF5 folder beside its file. The .yw6 test below checks for
            ' the opposite.
            Assert.True(Directory.Exists(Path.Combine(Path.GetDirectoryName(NewFile), "RTF5")))
            ' The new project starts with no chapters, so none of the old project's list is left
            ' behind.
            Assert.Empty(Program.Main.ListChapters.Items)
        End Using
    End Sub

    ''' <summary>
    ''' The first click cancels the file dialog and answers Yes to the "No project file specified"
    ''' warning. That leaves an empty, unsaved .yw6 project. The second click gives the dialog a
    ''' name, and the file is written.
    ''' </summary>
    <Fact>
    Public Sub NewYw6ProjectCancelledAtTheFileDialogStaysUnsaved()
        Using Program As New ProgramWindow()
            ' The file answer and the warning answer each match only their own kind of form.
            ' Registering them in this order does not force the order in which the program shows
            ' them.
            Program.AnswerFile(Nothing)
            Program.AnswerMessage("No project file specified", "Yes")
            Program.Main.CreateEmptyV6.PerformClick()
            Assert.True(Program.Project.IsEmpty)
            Assert.True(Program.Project.V6File)
            Dim NewFile As String = Path.Combine(NewFolder(), "Single.yw6")
            ' Only the file dialog is answered this time. If a message box had no matching answer,
            ' the harness would record it in Messages and close it.
            Program.AnswerFile(NewFile)
            Program.Main.CreateEmptyV6.PerformClick()
            Assert.True(File.Exists(NewFile))
            ' A .yw6 project is a single file, so no RTF5 folder should appear beside it.
            Assert.False(Directory.Exists(Path.Combine(Path.GetDirectoryName(NewFile), "RTF5")))
        End Using
    End Sub

    ''' <summary>
    ''' The first wizard run is refused because it has no title, then succeeds as Saga.yw6. The
    ''' second run targets the same folder and is refused because a project already exists there.
    ''' </summary>
    <Fact>
    Public Sub WizardMakesTheProjectInItsFolderAndRefusesAFolderWithOne()
        Dim ProjectFile As String = MakeNovel()
        Dim Folder As String = NewFolder()
        Using Program As New ProgramWindow(ProjectFile)
            Program.AnswerMessage("create a new project", "OK")
            Dim Wizard As yWriter6.frmProjectWizard = Nothing
            ' The answer runs on the harness timer's tick, and the timer is stopped for the whole
            ' tick. If the wizard pressed OK here, the refusal's message box would block the tick
            ' and nothing could close it. BeginInvoke lets the tick return first. The posted work
            ' then runs in the wizard's own modal loop, where the restarted timer can record and
            ' close the message box.
            Program.Answer(Of yWriter6.frmProjectWizard)(Sub(f) f.BeginInvoke(Sub()
                                                                                 ' The wizard is kept so that, once the job is over,
                                                                                 ' the test can check it was disposed.
                                                                                 Wizard = f
                                                                                 ' Refused without a title.
                                                                                 ProgramWindow.Press(f, "OK")
                                                                                 ' Choosing optyw6 makes the wizard write Saga.yw6
                                                                                 ' into Folder, which is the path asserted after the
                                                                                 ' click.
                                                                                 f.txtProjTitle.Text = "Saga"
                                                                                 f.txtAuthor.Text = "B. Author"
                                                                                 f.txtProjectpath.Text = Folder
                                                                                 f.optyw6.Checked = True
                                                                                 ProgramWindow.Press(f, "OK")
                                                                             End Sub))
            Program.Main.mnuProjectGen.PerformClick()
            ' Project.FileWithPath is read through reflection on the main window's private project
            ' field, so this is the project the window actually holds.
            Assert.Equal(Path.Combine(Folder, "Saga.yw6"), Program.Project.FileWithPath)
            Assert.Contains("<Title><![CDATA[Saga]]></Title>", File.ReadAllText(Path.Combine(Folder, "Saga.yw6")))
            Assert.False(File.Exists(ProjectFile & ".lock"))
            ' The title refusal had no queued answer. The harness therefore recorded it as
            ' "caption: text" and closed it, which is why it can be found in Messages.
            Assert.Contains(Program.Messages, Function(m) m.Contains("Please enter a title"))
            Assert.Contains(Program.Messages, Function(m) m.Contains("Hint: start by adding"))
            ' Left to the finalizer, the wizard (owner of the refusal's message box) ends the program under Mono.
            Assert.True(Wizard.IsDisposed)
            ' This run leaves the format option unset and presses OK directly, without
            ' BeginInvoke.
            Program.AnswerMessage("create a new project", "OK")
            Program.Answer(Of yWriter6.frmProjectWizard)(Sub(f)
                                                            f.txtProjTitle.Text = "Other"
                                                            f.txtProjectpath.Text = Folder
                                                            ProgramWindow.Press(f, "OK")
                                                        End Sub)
            Program.Main.mnuProjectGen.PerformClick()
            ' Folder already holds Saga.yw6, so the wizard refuses with this message.
            Assert.Contains(Program.Messages, Function(m) m.Contains("there's already one there"))
            ' No Other.yw5 may appear, because the refusal must leave the existing folder alone.
            Assert.False(File.Exists(Path.Combine(Folder, "Other.yw5")))
        End Using
    End Sub

    ''' <summary>
    ''' Cancelling the file dialog leaves the open project in place. Choosing Other switches the
    ''' window to it, moves the lock to it, and adds it to the recent menu.
    ''' </summary>
    <Fact>
    Public Sub OpenLoadsTheChosenProjectAndCancelKeepsTheOpenOne()
        Dim ProjectFile As String = MakeNovel()
        Dim Other As String = MakeNovel(True)
        Using Program As New ProgramWindow(ProjectFile)
            ' Loading while a project is open first asks for confirmation. Answering OK gets the
            ' job through to the file dialog.
            Program.AnswerMessage("load a different project", "OK")
            Program.AnswerFile(Nothing)
            Program.Main.mnuLoadProj.PerformClick()
            Assert.Equal(ProjectFile, Program.Project.FileWithPath)
            Program.AnswerMessage("load a different project", "OK")
            Program.AnswerFile(Other)
            Program.Main.mnuLoadProj.PerformClick()
            Assert.Equal(Other, Program.Project.FileWithPath)
            ' The lock moves with the open project: Other now has its ".lock" file and ProjectFile
            ' no longer does.
            Assert.True(File.Exists(Other & ".lock"))
            Assert.False(File.Exists(ProjectFile & ".lock"))
            ' ListChapters shows the chapters of the project just loaded. Two is the count that
            ' the Other novel is expected to hold.
            Assert.Equal(2, Program.Main.ListChapters.Items.Count)
            ' Recent-menu items carry the full project path in their Tag, which is how the
            ' constructor finds items and how this check finds them.
            Assert.Contains(Program.Main.mnuOpenRecent.DropDownItems.Cast(Of ToolStripItem), Function(i) CStr(i.Tag) = Other)
        End Using
    End Sub

    ' A test project (.yw6 with V6) whose password is "secret".
    Private Shared Function MakeGuarded(ByVal V6 As Boolean) As String
        ' The project is loaded, given a password, and written back. The window later opens it
        ' from disk with the password in force.
        Dim Guarded As String = MakeNovel(V6)
        Dim cGuarded As New clsProject
        cGuarded.Load(Guarded, True)
        cGuarded.UsePassword = True
        cGuarded.Password = "secret"
        ' CriticalSave writes UsePassword and Password, so any later load of this file must ask
        ' for "secret".
        cGuarded.CriticalSave()
        Return Guarded
    End Function

    ' Opens a project from Project, Open and types Password when it is asked for.
    Private Shared Sub OpenGuarded(ByVal Program As ProgramWindow, ByVal Guarded As String, ByVal Password As String)
        ' No answer is queued for the "load a different project" prompt. The test below therefore
        ' calls this only while the window holds no project (Project.IsEmpty).
        Program.AnswerFile(Guarded)
        Program.Answer(Of Lorbeto.frmPasswordEntry)(Sub(f)
                                                       ' Single assumes the password form has exactly one
                                                       ' TextBox; it would throw if there were none or
                                                       ' several.
                                                       f.Controls.OfType(Of TextBox).Single.Text = Password
                                                       ProgramWindow.Press(f, "OK")
                                                   End Sub)
        Program.Main.mnuLoadProj.PerformClick()
    End Sub

    ''' <summary>
    ''' Each refused or cancelled open is checked to leave the window with no project, and each is
    ''' followed by the next case. Only the correct password opens a project.
    ''' </summary>
    <Fact>
    Public Sub OpenRefusesALockedProjectAWrongPasswordAndAnotherEncodingDeclined()
        Dim ProjectFile As String = MakeNovel()
        Dim Locked As String = MakeNovel()
        ' Holder keeps Locked open in this test process, so the window finds it held by "another
        ' copy". UnlockProject releases it again below.
        Dim Holder As New clsProject
        Assert.True(Holder.Load(Locked, False))
        Dim Guarded As String = MakeGuarded(False)
        Dim GuardedV6 As String = MakeGuarded(True)
        Dim OtherEncoding As String = MakeNovel()
        ' Rewriting the XML declaration to windows-1252 makes the load ask whether to accept that
        ' encoding.
        File.WriteAllText(OtherEncoding, File.ReadAllText(OtherEncoding).Replace("encoding=""utf-8""", "encoding=""windows-1252"""))
        Using Program As New ProgramWindow(ProjectFile)
            ' ProjectFile is still open at this point, so the confirmation prompt comes up and is
            ' answered.
            Program.AnswerMessage("load a different project", "OK")
            Program.AnswerFile(Locked)
            Program.Main.mnuLoadProj.PerformClick()
            Assert.Contains(Program.Messages, Function(m) m.Contains("already open in another copy"))
            ' The refused load leaves the window empty rather than keeping ProjectFile. This is
            ' what lets OpenGuarded run without a confirmation answer.
            Assert.True(Program.Project.IsEmpty)
            Holder.UnlockProject(Locked)
            OpenGuarded(Program, Guarded, "guess")
            ' A wrong password ends the load with this message, which goes unanswered and is
            ' recorded.
            Assert.Contains(Program.Messages, Function(m) m.Contains("Project load cancelled"))
            Assert.True(Program.Project.IsEmpty)
            OpenGuarded(Program, Guarded, "secret")
            Assert.Equal(Guarded, Program.Project.FileWithPath)
            ' Guarded is open now, so the confirmation prompt shows again. Its text is matched by
            ' a shorter phrase here.
            Program.AnswerMessage("different project", "OK")
            Program.AnswerFile(OtherEncoding)
            ' Answering No declines the other encoding, and the asserted result is an empty
            ' window.
            Program.AnswerMessage("File was saved with encoding 'windows-1252'", "No")
            Program.Main.mnuLoadProj.PerformClick()
            Assert.True(Program.Project.IsEmpty)
            ' A .yw6 project asks for its password too.
            OpenGuarded(Program, GuardedV6, "guess")
            Assert.True(Program.Project.IsEmpty)
        End Using
    End Sub

    ''' <summary>
    ''' The Settings lines are appended after "Recent0=" &amp; ProjectFile. That gives the menu
    ''' three entries, and the program is expected to offer only the ones whose file exists.
    ''' </summary>
    <Fact>
    Public Sub RecentListOffersExistingProjectsAndOpensOne()
        Dim ProjectFile As String = MakeNovel()
        Dim Other As String = MakeNovel(True)
        Dim Gone As String = Path.Combine(NewFolder(), "Gone.yw5")
        Using Program As New ProgramWindow(ProjectFile, "Recent1=" & Other & vbCrLf & "Recent2=" & Gone)
            Dim Items As List(Of ToolStripItem) = Program.Main.mnuOpenRecent.DropDownItems.Cast(Of ToolStripItem).ToList
            ' Gone names a file that was never written, so the recent menu must not list it.
            Assert.DoesNotContain(Items, Function(i) CStr(i.Tag) = Gone)
            Program.AnswerMessage("load a different project", "OK")
            ' ProjectFile is open, so clicking a recent item first asks for confirmation.
            Items.First(Function(i) CStr(i.Tag) = Other).PerformClick()
            Assert.Equal(Other, Program.Project.FileWithPath)
            Assert.True(Program.Project.V6File)
        End Using
    End Sub

    ''' <summary>
    ''' The title is changed on the live project object, so the save has something new to write.
    ''' </summary>
    <Fact>
    Public Sub SaveWritesTheProjectAndKeepsABackupCopy()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Program.Project.Title = "Renamed"
            Program.Main.mnuSaveProj.PerformClick()
            Assert.Contains("<Title><![CDATA[Renamed]]></Title>", File.ReadAllText(ProjectFile))
            ' The backup sits beside the project under the .V5.bak extension. It still holds the
            ' title from before the save, "Novel".
            Assert.Contains("<Title><![CDATA[Novel]]></Title>", File.ReadAllText(Path.ChangeExtension(ProjectFile, ".V5.bak")))
            ' After the save the status bar shows the saved project's path.
            Assert.Equal(ProjectFile, Program.Main.tssStatus.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The first conversion writes a .yw6 file beside the .yw5 and switches the window to it. The
    ''' second attempt is refused because the project is already .yw6.
    ''' </summary>
    <Fact>
    Public Sub ConvertToYw6WritesTheSingleFileAndRefusesTwice()
        Dim ProjectFile As String = MakeNovel()
        ' The converted file keeps the base name and folder and only changes the extension.
        Dim V6File As String = Path.ChangeExtension(ProjectFile, ".yw6")
        Using Program As New ProgramWindow(ProjectFile)
            Program.AnswerMessage("save your current project in yw6 format", "Yes")
            Program.Main.SaveAsYw6ProjectToolStripMenuItem.PerformClick()
            Assert.Equal(V6File, Program.Project.FileWithPath)
            Assert.Contains(Program.Messages, Function(m) m.Contains("now stored in yw6 format"))
            Program.AnswerMessage("save your current project in yw6 format", "Yes")
            Program.Main.SaveAsYw6ProjectToolStripMenuItem.PerformClick()
            Assert.Contains(Program.Messages, Function(m) m.Contains("already a yw6 project"))
        End Using
        ' Disposing the window unlocks the project it holds. This lets the converted file be
        ' loaded here without being reported as open in another copy.
        Dim Converted As New clsProject
        Assert.True(Converted.Load(V6File, False))
        Assert.Equal(3, Converted.SceneCount)
        ' Of all the scenes, the first whose plain text mentions "Tom" must contain the full
        ' sentence. This shows the text survived the conversion.
        Assert.Contains("Tom came to the harbour at dusk.", Converted.Scenes.Cast(Of clsScene).Select(Function(c) c.ConvertedToPlainText).First(Function(t) t.Contains("Tom")))
        ' The load locks the file, so the lock is released again before the test ends.
        Converted.UnlockProject(V6File)
    End Sub

    ''' <summary>
    ''' Close is refused while an editor is open on the project. After the editor closes, Close
    ''' saves the changed title, empties the lists and removes the lock.
    ''' </summary>
    <Fact>
    Public Sub CloseWaitsForTheEditorsThenEmptiesTheWindowAndUnlocksTheProject()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Program.Project.Title = "Closed"
            ' mnuEditScene acts on the focused scene, so the first scene is focused before the
            ' click.
            Program.Main.ListScenes.Items(0).Focused = True
            ' Application.OpenForms covers the whole test process. Editors that were already open
            ' are noted so that Except can pick out the one this click opens.
            Dim Others As List(Of yWriter6.frmEditor) = Application.OpenForms.OfType(Of yWriter6.frmEditor).ToList
            Program.Main.mnuEditScene.PerformClick()
            ' Wait keeps the message loop pumping, which gives the editor time to open before
            ' Close is tried.
            ProgramWindow.Wait(300)
            Program.Main.mnuCloseProject.PerformClick()
            Assert.Contains(Program.Messages, Function(m) m.Contains("Please close all editor windows first."))
            Assert.False(Program.Project.IsEmpty)
            ' Single requires exactly one editor opened by this test.
            Application.OpenForms.OfType(Of yWriter6.frmEditor).Except(Others).Single.Close()
            ProgramWindow.Wait(300)
            Program.Main.mnuCloseProject.PerformClick()
            Assert.True(Program.Project.IsEmpty)
            Assert.Empty(Program.Main.ListChapters.Items)
            Assert.False(File.Exists(ProjectFile & ".lock"))
            ' The title written to disk is the one set before Close, so closing saved the project.
            Assert.Contains("<Title><![CDATA[Closed]]></Title>", File.ReadAllText(ProjectFile))
        End Using
    End Sub

    ''' <summary>
    ''' The settings dialog is filled in and saved, with the deadline set through its date picker. A
    ''' second pass changes the title and presses Cancel, which must leave the title as it was.
    ''' </summary>
    <Fact>
    Public Sub ProjectSettingsSaveTheTitleWithThePasswordPanelHidden()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' PanelShown starts as True, so the False asserted later can only come from the
            ' handler reading pnlPassword.
            Dim PanelShown As Boolean = True
            Dim Deadline As Date = Date.Today.AddYears(2)
            ' The deadline's date picker opens from the settings dialog, so the dialog is filled in
            ' from its own message loop.
            Program.Answer(Of yWriter6.frmProjectSettings)(
                Sub(f) f.BeginInvoke(
                    Sub()
                        PanelShown = f.pnlPassword.Visible
                        f.txtTitle.Text = "Retitled"
                        f.txtAuthor.Text = "C. Writer"
                        ' The date form's answer is queued from inside the settings dialog, before
                        ' the label click that opens it.
                        Program.Answer(Of SJVars.frmDateTime)(Sub(d)
                                                                  ProgramWindow.AllControls(d).OfType(Of DateTimePicker).Single.Value = Deadline
                                                                  ProgramWindow.Press(d, "OK")
                                                              End Sub)
                        ' A Label has no PerformClick, so its protected OnClick is called through
                        ' reflection. This raises the Click event that opens the date form.
                        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.lblDeadlineEnd4, {EventArgs.Empty})
                        ProgramWindow.Press(f, "Save")
                    End Sub))
            Program.Main.mnuSettings.PerformClick()
            Assert.False(PanelShown)
            ' The date picked in the date form is the value expected in DeadlineDate(5).
            Assert.Equal(Deadline, Program.Project.DeadlineDate(5))
            Assert.Equal("Retitled", Program.Project.Title)
            ' The main window's caption starts with "title by author", built from the two fields
            ' just saved.
            Assert.StartsWith("Retitled by C. Writer", Program.Main.Text)
            Program.Main.mnuSaveProj.PerformClick()
            Assert.Contains("<Title><![CDATA[Retitled]]></Title>", File.ReadAllText(ProjectFile))
            ' Nothing opens from the dialog on this pass, so the answer presses Cancel directly,
            ' without BeginInvoke.
            Program.Answer(Of yWriter6.frmProjectSettings)(Sub(f)
                                                              f.txtTitle.Text = "Dropped"
                                                              ProgramWindow.Press(f, "Cancel")
                                                          End Sub)
            Program.Main.mnuSettings.PerformClick()
            Assert.Equal("Retitled", Program.Project.Title)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectAndSettingsFoldersAndTheLogOpenWithTheShell()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            ' The first call puts the recording xdg-open first on PATH. Later calls return what it
            ' recorded and clear the record, so each check below sees only its own menu click.
            ProgramWindow.ShellOpened()
            Program.Main.OpenProjectFolderToolStripMenuItem.PerformClick()
            ' The trailing "/" is trimmed so the comparison holds whether or not the folder is
            ' passed with one.
            Assert.Equal({Path.GetDirectoryName(ProjectFile)}, ProgramWindow.ShellOpened().Select(Function(o) o.TrimEnd("/"c)))
            Program.Main.OpenSettingsFolderToolStripMenuItem.PerformClick()
            Assert.Equal({Program.DataPath}, ProgramWindow.ShellOpened().Select(Function(o) o.TrimEnd("/"c)))
            Program.Main.mnuViewLog.PerformClick()
            Dim Log As String = Path.Combine(Program.DataPath, "Log.txt")
            ' The log is handed to the opener as a plain file path. The log must also already
            ' contain the start-up entry.
            Assert.Equal({Log}, ProgramWindow.ShellOpened())
            Assert.Contains("startup", File.ReadAllText(Log))
        End Using
    End Sub

    ' The entries of a backup zip, with forward slashes.
    Private Shared Function ZipEntries(ByVal Zip As String) As String()
        Using Archive As ZipArchive = ZipFile.OpenRead(Zip)
            ' Separators are normalised so the entry checks work whichever separator the archive
            ' was written with.
            Return Archive.Entries.Select(Function(e) e.FullName.Replace("\"c, "/"c)).ToArray
        End Using
    End Function

    Private Shared Function FullBackup(ByVal Folder As String) As String
        ' The expected name is built from today's date as yyyy-MM-dd. The check therefore finds
        ' the full backup made on the day the test runs.
        Return Path.Combine(Folder, "Full Backup of Novel " & Format(Now, "yyyy-MM-dd") & ".zip")
    End Function

    <Fact>
    Public Sub BackupNowZipsTheProjectWithItsScenes()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile, "AlwaysFullBackup=False")
            ' The backup is run twice in a row, and neither run may report "Backup failed".
            Program.Main.mnuBackupProject.PerformClick()
            Program.Main.mnuBackupProject.PerformClick()
            Assert.DoesNotContain(Program.Messages, Function(m) m.Contains("Backup failed"))
            Dim Zip As String = FullBackup(Program.Project.TodaysBackupFolder)
            Assert.Contains(Program.Messages, Function(m) m.Contains("Backup to " & Program.Project.TodaysBackupFolder & " complete."))
            Dim Entries() As String = ZipEntries(Zip)
            Assert.Contains("Novel.yw5", Entries)
            Assert.Contains(Entries, Function(e) e.StartsWith("RTF5/") AndAlso e.EndsWith(".rtf"))
            ' After a successful backup, the status bar's backup button is hidden.
            Assert.False(Program.Main.tssBackupButton.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AlternativeFolderSetFromTheMenuGetsTheStatusBarBackup()
        Dim ProjectFile As String = MakeNovel()
        Dim Alt As String = NewFolder()
        Using Program As New ProgramWindow(ProjectFile, "AlwaysFullBackup=False")
            ' The input box gets Alt typed into its single TextBox before OK is pressed.
            Program.AnswerMessage("alternate backup folder", "OK", Input:=Alt)
            Program.Main.ConfigureAlternativeBackupFolderToolStripMenuItem.PerformClick()
            ' The second prompt is cancelled, and the full backup must still reach Alt. So Cancel
            ' keeps the folder set by the first prompt.
            Program.AnswerMessage("alternate backup folder", "Cancel")
            Program.Main.ConfigureAlternativeBackupFolderToolStripMenuItem.PerformClick()
            ' PerformButtonClick presses the split button's own part, not its drop-down.
            Program.Main.tssBackupButton.PerformButtonClick()
            Assert.True(File.Exists(FullBackup(Program.Project.TodaysBackupFolder)))
            ' The status bar backup writes to both today's backup folder and the alternate folder.
            Assert.Contains("Novel.yw5", ZipEntries(FullBackup(Alt)))
        End Using
    End Sub

    <Fact>
    Public Sub DailyBackupIsMadeOnOpeningWhenTheLastIsOlderThanTodayElseTheButtonWarns()
        Dim ProjectFile As String = MakeNovel()
        ' The saved LastFullBackup is set to yesterday, so a daily backup is due when the window
        ' opens this project.
        Dim Old As New clsProject
        Old.Load(ProjectFile, True)
        Old.LastFullBackup = Now.AddDays(-1)
        Old.CriticalSave()
        Using Program As New ProgramWindow(ProjectFile, "AlwaysFullBackup=True")
            Assert.True(File.Exists(FullBackup(Program.Project.TodaysBackupFolder)))
            Assert.True(Program.Main.DailyBackupToolStripMenuItem.Checked)
            Program.Main.DailyBackupToolStripMenuItem.PerformClick()
            ' The setting is read with a default of True. False can therefore only come from the
            ' menu click writing it.
            Assert.False(SJVars.clsShared.cSettings.sGet("AlwaysFullBackup", True))
        End Using
        Dim NeverBackedUp As String = MakeNovel()
        ' A project with no LastFullBackup, and the daily backup switched off, gets no backup on
        ' opening. Instead the button shows in red.
        Using Program As New ProgramWindow(NeverBackedUp, "AlwaysFullBackup=False")
            Assert.False(File.Exists(FullBackup(Program.Project.TodaysBackupFolder)))
            Assert.False(Program.Main.DailyBackupToolStripMenuItem.Checked)
            Assert.True(Program.Main.tssBackupButton.Visible)
            Assert.Equal(Drawing.Color.Red, Program.Main.tssBackupButton.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub SaveToSingleFileWritesTheExportCopyAndKeepsTheProjectFile()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Program.Main.mnuSaveToSingleFile.PerformClick()
            ' The single-file copy goes into an Export folder beside the project and uses the
            ' .ywc5 extension.
            Dim OneFile As String = Path.Combine(Path.GetDirectoryName(ProjectFile), "Export", "Novel.ywc5")
            Assert.Contains(Program.Messages, Function(m) m.Contains("File saved to " & OneFile))
            Assert.Contains("Tom came to the harbour at dusk.", File.ReadAllText(OneFile))
            ' The window keeps the original project file rather than switching to the export.
            Assert.Equal(ProjectFile, Program.Project.FileWithPath)
        End Using
    End Sub

    <Fact>
    Public Sub RecountReplacesStaleWordCounts()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            For Each Scene As clsScene In Program.Project.Scenes
                ' Every scene is set to 100 words. With the three scenes asserted elsewhere, a
                ' stale total would read 300, while the recount gives 21 from the real text.
                Scene.OverrideWordcount(100)
            Next
            Program.Main.ForceWordcountToolStripMenuItem.PerformClick()
            Assert.StartsWith("Total words: 21 ", Program.Main.tssWordcount.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DebugZipHoldsTheProjectWithoutTextAndTheSettingsAndLog()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Program.Main.mnuCreateDebug.PerformClick()
            Dim Zip As String = Path.Combine(Path.GetDirectoryName(ProjectFile), "Novel_yw5.zip")
            Assert.Contains(Program.Messages, Function(m) m.Contains("Your debug info has been stored in " & Zip))
            ' The entries are compared in order: project data, scene data, settings and log.
            Assert.Equal({"Novel_yw5.dbg", "Novel_yw5_rtf.dbg", "yWriter6.ini", "Log.txt"}, ZipEntries(Zip).Select(Function(e) Path.GetFileName(e)))
            Using Archive As ZipArchive = ZipFile.OpenRead(Zip)
                ' Entries(0) is Novel_yw5.dbg, the project's data.
                Dim Text As String = New StreamReader(Archive.Entries(0).Open).ReadToEnd
                Assert.Contains("Title Removed", Text)
                ' The scene title "Arrival" must not appear in the debug copy, and the project
                ' title is replaced by "Title Removed".
                Assert.DoesNotContain("Arrival", Text)
            End Using
        End Using
    End Sub

    ' Answers the folder dialogs that open next, one folder each, as the user picks it in the
    ' dialog and presses OK (the harness answers only file dialogs).
    Private Shared Function AnswerFolders(ByVal ParamArray Folders() As String) As Timer
        ' Folders are used in the order given, one for each folder dialog that opens.
        Dim Queue As New Queue(Of String)(Folders)
        Dim Answerer As New Timer With {.Interval = 50}
        AddHandler Answerer.Tick, Sub()
                                      ' The folder dialog is found by the caption that AnswerFile
                                      ' skips, so the two answerers never take the same form.
                                      Dim Dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = "Browse For Folder")
                                      If Dialog Is Nothing OrElse Queue.Count = 0 Then Return
                                      ' The timer stops while it presses a button, so a new tick
                                      ' cannot act on the same dialog again.
                                      Answerer.Stop()
                                      ' The dialog form's private "owner" field gives the
                                      ' FolderBrowserDialog, whose SelectedPath is what the
                                      ' program reads.
                                      Dim Owner As FolderBrowserDialog = CType(Dialog.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dialog), FolderBrowserDialog)
                                      Dim Folder As String = Queue.Dequeue
                                      Owner.SelectedPath = Folder
                                      ' If SelectedPath does not take the folder, the dialog is
                                      ' cancelled instead of being confirmed with some other path.
                                      ProgramWindow.Press(Dialog, If(Owner.SelectedPath = Folder, "OK", "Cancel"))
                                      Answerer.Start()
                                  End Sub
        Answerer.Start()
        ' The caller disposes the timer, as the Using below does, and this ends the answering.
        Return Answerer
    End Function

    <Fact>
    Public Sub AutobackupsShowTheSceneBackupsOfADay()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramWindow(ProjectFile)
            Dim Day As String = Program.Project.TodaysBackupFolder
            ' The zip built here holds one scene backup whose entry name carries the scene title
            ' "Arrival". The viewer is expected to list it under today's folder.
            Directory.CreateDirectory(Day)
            Using Archive As ZipArchive = ZipFile.Open(Path.Combine(Day, "SequentialSceneBackups.zip"), ZipArchiveMode.Create)
                Using Writer As New StreamWriter(Archive.CreateEntry("Sc1 10.15.00 Arrival RTF_00001.rtf").Open)
                    Writer.Write(SceneRTF("An older arrival."))
                End Using
            End Using
            Dim Shown As String = ""
            Dim Scene As String = ""
            Program.Answer(Of yWriter6.frmBackupViewer)(Sub(f)
                                                           Dim Node As TreeNode = f.TreeView1.Nodes(0).Nodes(0)
                                                           ' The node-click handler is private, so it is
                                                           ' invoked through reflection with a left click on
                                                           ' the first day node. This fills ListView1.
                                                           f.GetType.GetMethod("TreeView1_NodeClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.TreeView1, New TreeNodeMouseClickEventArgs(Node, MouseButtons.Left, 1, 0, 0)})
                                                           Scene = f.ListView1.Items(0).SubItems(1).Text
                                                           ' The item is focused and selected the way a click
                                                           ' would do it, which puts that backup's text into
                                                           ' RichTextBox1.
                                                           f.ListView1.Items(0).Focused = True
                                                           f.ListView1.Items(0).Selected = True
                                                           Shown = f.RichTextBox1.Text
                                                           ProgramWindow.Press(f, "Exit")
                                                       End Sub)
            Program.Main.mnuAutobackups.PerformClick()
            Assert.Equal("Arrival", Scene)
            Assert.Contains("An older arrival.", Shown)
        End Using
    End Sub

    <Fact>
    Public Sub RestoreUnpacksAFullBackupIntoAnEmptyFolder()
        Dim ProjectFile As String = MakeNovel()
        Dim Target As String = NewFolder()
        Using Program As New ProgramWindow(ProjectFile, "AlwaysFullBackup=False")
            ' No full backup exists yet, so Restore reports that there is none.
            Program.AnswerMessage("no complete autobackups", "OK")
            Program.Main.RestoreAutobackupToolStripMenuItem.PerformClick()
            Assert.Contains(Program.Messages, Function(m) m.Contains("no complete autobackups"))
            Program.Main.mnuBackupProject.PerformClick()
            ProgramWindow.ShellOpened()
            ' The restore form's OK leads on to the folder dialogs answered by AnswerFolders.
            Program.Answer(Of yWriter6.frmRestoreAutobackup)(Sub(f) ProgramWindow.Press(f, "OK"))
            ' The project's own folder is given first. It is not empty, so the restore refuses it
            ' and asks again, and then the empty Target is used.
            Using AnswerFolders(Path.GetDirectoryName(ProjectFile), Target)
                Program.Main.RestoreAutobackupToolStripMenuItem.PerformClick()
            End Using
            Assert.Contains(Program.Messages, Function(m) m.Contains("You must pick an empty folder"))
            Assert.Contains(Program.Messages, Function(m) m.Contains("extracted to " & Target))
            ' Exactly one item goes to the shell opener after the restore.
            Assert.Single(ProgramWindow.ShellOpened())
        End Using
        ' The window is disposed by now, and the restored copy must load with all three scenes.
        Dim Restored As New clsProject
        Assert.True(Restored.Load(Path.Combine(Target, "Novel.yw5"), False))
        Assert.Equal(3, Restored.SceneCount)
        Restored.UnlockProject(Path.Combine(Target, "Novel.yw5"))
    End Sub

    ' The program run as its own process, as a user starts it, in the test's display: a settings
    ' folder of its own with the given INI lines (and EnableCollab.ini with Collab), the arguments
    ' given. Exit and /EBOOK end the process, so they are tested this way; a program left running is
    ' ended at Dispose.
    Friend NotInheritable Class ProgramProcess
        Implements IDisposable

        ''' <summary>
        ''' XDG_CONFIG_HOME is set to the parent of DataPath, so the program finds its yWriter6
        ''' settings folder inside it, the same layout that ProgramWindow uses.
        ''' </summary>
        Public ReadOnly DataPath As String = Path.Combine(NewFolder(), "yWriter6")
        Public ReadOnly Running As Process

        Public Sub New(ByVal Arguments As String, ByVal Settings As String, Optional ByVal Collab As Boolean = False)
            Directory.CreateDirectory(DataPath)
            File.WriteAllText(Path.Combine(DataPath, "yWriter6.ini"), Settings)
            If Collab Then File.WriteAllText(Path.Combine(DataPath, "EnableCollab.ini"), "")
            ' Called before the program starts so that the recording xdg-open is already on PATH.
            ' The child process inherits that PATH.
            ProgramWindow.ShellOpened()
            ' The program runs under mono from the test output folder. Its path is quoted, and
            ' Arguments are added unquoted.
            Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "yWriter6.exe") & """ " & Arguments) With {.UseShellExecute = False}
            ' Only the child's environment is changed, so the test process's own settings folder
            ' stays as it was.
            Info.EnvironmentVariables("XDG_CONFIG_HOME") = Path.GetDirectoryName(DataPath)
            Running = Process.Start(Info)
        End Sub

        ' Runs xdotool with the given arguments and returns what it printed.
        Public Shared Function XDoTool(ByVal Arguments As String) As String
            Dim Info As New ProcessStartInfo("xdotool", Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using Tool As Process = Process.Start(Info)
                ' Output is read to its end before WaitForExit, so the tool is not left waiting to
                ' write.
                Dim Output As String = Tool.StandardOutput.ReadToEnd
                Tool.WaitForExit()
                Return Output.Trim
            End Using
        End Function

        ' Waits up to 20 s for a shown window (each control is one) whose name matches Name; "" if none.
        Public Shared Function FindWindow(ByVal Name As String) As String
            Dim Window As String = ""
            For i As Integer = 1 To 100
                ' xdotool prints one window id per line, and the first match is used. A hundred
                ' tries 200 ms apart make up the 20 s.
                Window = XDoTool("search --onlyvisible --name """ & Name & """").Split(CChar(vbLf)).First
                If Window <> "" Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Return Window
        End Function

        ' Presses the keys one after another in the window with this title, as a user does.
        Public Shared Sub Keys(ByVal Title As String, ByVal ParamArray Pressed() As String)
            Dim Window As String = FindWindow(Title)
            XDoTool("mousemove 0 0")
            For Each Key As String In Pressed
                ' There is a half-second pause before each key, so the menu has time to react to
                ' the previous one.
                Threading.Thread.Sleep(500)
                XDoTool("key --window " & Window & " " & Key)
            Next
        End Sub

        ' Clicks the shown control whose text is Text; False when none shows.
        Public Shared Function ClickOn(ByVal Text As String) As Boolean
            ' The name is anchored at both ends, so only a control whose text is exactly Text
            ' matches.
            Dim Window As String = FindWindow("^" & Text & "$")
            ' The click lands 3 pixels in from the control's top-left corner.
            If Window <> "" Then XDoTool("mousemove --window " & Window & " 3 3 click 1")
            Return Window <> ""
        End Function

        ' Waits for the main window with this title to show and chooses Project, Exit from its menu
        ' with the keyboard; True when the program has ended.
        Public Function ExitFromTheMenu(ByVal Title As String) As Boolean
            ' Alt+P opens the Project menu, and Up moves from the first item to the last one,
            ' which is Exit.
            Keys(Title, "alt+p", "Up", "Return")
            Return Running.WaitForExit(30000)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' A program that is still running, for example after a failed check, is killed so it
            ' does not outlive the test.
            If Not Running.HasExited Then Running.Kill()
            Running.Dispose()
        End Sub
    End Class

    <Fact>
    Public Sub FileOnTheCommandLineIsOpenedAndExitStoresTheLayout()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramProcess("""" & ProjectFile & """", "")
            ' The caption "Novel by A. Writer" shows that the project named on the command line
            ' was opened.
            Assert.True(Program.ExitFromTheMenu("Novel by A. Writer"))
            Dim Settings As String = File.ReadAllText(Path.Combine(Program.DataPath, "yWriter6.ini"))
            ' On Exit the program writes the window and column layout and the recent project into
            ' the INI file that the test gave it.
            Assert.Contains("MainWidth=", Settings)
            Assert.Contains("MainScnCol2=", Settings)
            Assert.Contains("Recent0=" & ProjectFile, Settings)
        End Using
        ' The lock is gone once the process has ended, so Exit released the project.
        Assert.False(File.Exists(ProjectFile & ".lock"))
    End Sub

    <Fact>
    Public Sub EbookSwitchExportsTheHtmlAndQuits()
        Dim ProjectFile As String = MakeNovel()
        Using Program As New ProgramProcess("/EBOOK """ & ProjectFile & """", "")
            ' /EBOOK exports and ends the process without any input, so the test only waits for it
            ' to exit.
            Assert.True(Program.Running.WaitForExit(60000))
        End Using
        ' The export goes into the project's Export folder under the project's base name.
        Dim Html As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(ProjectFile), "Export", "Novel.html"))
        Assert.Contains("<TITLE>Novel by A. Writer</TITLE>", Html)
        Assert.Contains("Ann ran down the quay with the lantern.", Html)
        Assert.False(File.Exists(ProjectFile & ".lock"))
    End Sub

    <Fact>
    Public Sub PreviousProjectIsOpenedAtStartUnlessSwitchedOff()
        Dim ProjectFile As String = MakeNovel()
        ' With LoadPreviousProjectOnStartup left unset, LastProjectFile is opened at start, which
        ' shows in the caption.
        Using Program As New ProgramProcess("", "LastProjectFile=" & ProjectFile)
            Assert.True(Program.ExitFromTheMenu("Novel by A. Writer"))
        End Using
        Using Program As New ProgramProcess("", "LoadPreviousProjectOnStartup=False" & vbCrLf & "LastProjectFile=" & ProjectFile)
            ' With the switch off, nothing is opened, and the main window keeps its caption for
            ' having no project.
            Assert.True(Program.ExitFromTheMenu("Example Studio"))
            ' On exit with no project open, the LastProjectFile key is not written back.
            Assert.DoesNotContain("LastProjectFile", File.ReadAllText(Path.Combine(Program.DataPath, "yWriter6.ini")))
        End Using
    End Sub

End Class
