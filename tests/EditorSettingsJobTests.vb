Imports System.Drawing
Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The scene editor's spelling, speech and settings jobs, run in the editor window (frmEditor) as
' the main window opens it from Scene, Edit Scene.
Public Class EditorSettingsJobTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test and disposes it afterwards, so this closes every
    ''' editor a test left open and the next test starts with none. ToList copies the list first,
    ''' since disposing a form takes it out of OpenForms while the loop would still be walking it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Editor As Form In Application.OpenForms.OfType(Of yWriter6.frmEditor).ToList
            Editor.Dispose()
        Next
    End Sub

    ''' <summary>Debian's word list as the dictionary in the settings folder's Dict, loaded as at start.</summary>
    Private Shared Sub InstallDictionary(ByVal Program As ProgramWindow)
        ProgramWindow.Wait(200)
        ' The spell checker reads its words from the Dict folder under the settings folder, so the
        ' word list is copied there before InitDict loads it.
        Directory.CreateDirectory(Path.Combine(Program.DataPath, "Dict"))
        File.Copy("/usr/share/dict/american-english", Path.Combine(Program.DataPath, "Dict", "american-english"))
        ' The loaded words are shared state that outlives this ProgramWindow, so later tests see
        ' them unless InitDict runs again with an empty Dict folder.
        yWriter6.cSpell.InitDict()
    End Sub

    ''' <summary>
    ''' Settings come back as strings, for example "True", "20" or a colour's ARGB value written as
    ''' digits. A key that was never stored gives "", which is how the font test tells that Cancel
    ''' stored nothing.
    ''' </summary>
    Private Shared Function Setting(ByVal Key As String) As String
        Return CStr(SJVars.clsShared.cSettings.sGet(Key, ""))
    End Function

    ''' <summary>The colour the editor shows the first occurrence of Word in.</summary>
    Private Shared Function ColourOf(ByVal Editor As yWriter6.frmEditor, ByVal Word As String) As Integer
        ' IndexOf is case-sensitive and finds only the first match, so a test must ask for a word
        ' exactly as it is written in the text.
        Editor.txtMain.Select(Editor.txtMain.Text.IndexOf(Word), Word.Length)
        ' The test compares ARGB integers rather than Color values, because Color equality also
        ' checks whether the colour is a named one: Color.Black and FromArgb(0, 0, 0) would not be
        ' equal.
        Return Editor.txtMain.SelectionColor.ToArgb
    End Function

    ''' <summary>
    ''' Runs Click, which opens a colour dialog, and answers that dialog by clicking the base colour
    ''' Colour and OK (Cancel when Colour is empty).
    ''' </summary>
    Private Shared Sub ChooseColour(ByVal Colour As Color, ByVal Click As Action)
        ' Click blocks inside the colour dialog's modal loop, so the answer has to come from a
        ' Windows Forms timer. Its Tick runs on the same UI thread while that loop pumps messages.
        Dim Answerer As New Timer With {.Interval = 50}
        AddHandler Answerer.Tick, Sub()
                                      ' The dialog is found as a visible open form titled "Color".
                                      ' Until it appears, each tick returns and the timer tries
                                      ' again 50 ms later.
                                      Dim Dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = "Color")
                                      If Dialog Is Nothing Then Exit Sub
                                      ' The timer stops before the dialog is answered, so a later
                                      ' tick cannot act on the same dialog a second time while it
                                      ' closes.
                                      Answerer.Stop()
                                      If Not Colour.IsEmpty Then
                                          ' Each base-colour swatch is a control of type
                                          ' SmallColorControl that holds its colour in
                                          ' InternalColor. The wanted swatch is the one whose ARGB
                                          ' matches. First throws if Colour is not one of the
                                          ' dialog's swatches, so callers must pass base colours
                                          ' such as Blue.
                                          Dim Swatch As Control = ProgramWindow.AllControls(Dialog).First(Function(c) c.GetType.Name = "SmallColorControl" AndAlso CType(c.GetType.GetProperty("InternalColor", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(c), Color).ToArgb = Colour.ToArgb)
                                          ' OnClick is protected, so it is called through
                                          ' reflection to select the swatch as a mouse click
                                          ' would.
                                          Swatch.GetType.GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Swatch, {EventArgs.Empty})
                                      End If
                                      ' An empty Colour presses Cancel, so tests can check that a
                                      ' cancelled choice leaves the stored setting and what is on
                                      ' screen as they were.
                                      ProgramWindow.Press(Dialog, If(Colour.IsEmpty, "Cancel", "OK"))
                                  End Sub
        Answerer.Start()
        ' The dialog has closed by the time Click returns. If it never opened, the timer is still
        ' ticking until Dispose on the next line.
        Click()
        Answerer.Dispose()
    End Sub

    ''' <summary>
    ''' Types Text into the editor's text box as the keyboard does: a key-down, character and
    ''' key-up message for each character (a carriage return is the Enter key).
    ''' </summary>
    Private Shared Sub Type(ByVal Editor As yWriter6.frmEditor, ByVal Text As String)
        For Each c As Char In Text
            ' A period is sent as OemPeriod because AscW("."c) is 46, which is Keys.Delete.
            ' Letters map by their upper-case code ("a" gives 65, Keys.A), a space gives 32
            ' (Keys.Space) and vbCr gives 13 (Keys.Enter).
            Press(Editor, If(c = "."c, Keys.OemPeriod, CType(AscW(Char.ToUpperInvariant(c)), Keys)), c)
        Next
        ' The wait lets the editor's handlers finish reacting to the last key before the test
        ' reads the text.
        ProgramWindow.Wait(200)
    End Sub

    Private Shared Sub Press(ByVal Editor As yWriter6.frmEditor, ByVal Key As Keys, Optional ByVal Typed As Char = Nothing)
        ' WndProc is protected on RichTextBox, so it is invoked through reflection. This hands
        ' each message straight to the text box's own handling, without the operating system's
        ' queue.
        Dim WndProc As MethodInfo = GetType(RichTextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' &H100, &H102 and &H101 are the standard Windows key-down, character and key-up messages,
        ' sent in the order a real keystroke produces them.
        For Each Msg In {New With {.ID = &H100, .Param = CInt(Key)}, New With {.ID = &H102, .Param = AscW(Typed)}, New With {.ID = &H101, .Param = CInt(Key)}}
            ' A zero parameter is skipped. When Typed is left out, its character is zero, so a key
            ' such as F7 sends only its key-down and key-up messages.
            If Msg.Param <> 0 Then WndProc.Invoke(Editor.txtMain, {Message.Create(Editor.txtMain.Handle, Msg.ID, New IntPtr(Msg.Param), IntPtr.Zero)})
        Next
    End Sub

    ''' <summary>
    ''' This is the mark colour the tests expect for a misspelt word while the spelling colour is at
    ''' its default, both before any colour is chosen and after the reset.
    ''' </summary>
    Private Shared ReadOnly Misspelt As Integer = Color.FromArgb(160, 0, 0).ToArgb
    Private Shared ReadOnly Black As Integer = Color.Black.ToArgb
    ''' <summary>
    ''' Blue is one of the colour dialog's base swatches, which ChooseColour needs in order to click
    ''' it.
    ''' </summary>
    Private Shared ReadOnly Blue As Color = Color.FromArgb(0, 128, 255)

    ' ---- Spelling ----

    <Fact>
    Public Sub CheckNowColoursTheWordsTheDictionaryLacksAndClearTakesTheMarksAway()
        Using Program As New ProgramWindow(MakeNovel())
            InstallDictionary(Program)
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ' "harbuor" is missing from the word list and "dusk" is in it, so the check should
            ' mark only the first one.
            Editor.txtMain.Text = "Tom came to the harbuor at dusk."
            Editor.mnuSpellMenu.ShowDropDown()
            Assert.True(Editor.mnuCheckNow.Available)
            ' Showing the drop-down first lets the menu settle which items are available. Check
            ' Now is offered only while a dictionary is loaded, as the no-dictionary test shows.
            Editor.mnuCheckNow.PerformClick()
            Assert.Equal(Misspelt, ColourOf(Editor, "harbuor"))
            Assert.Equal(Black, ColourOf(Editor, "dusk"))
            Editor.mnuClear.PerformClick()
            Assert.Equal(Black, ColourOf(Editor, "harbuor"))
            ' F7 does the same as Check Now, so after Clear it brings the mark back.
            Press(Editor, Keys.F7)
            Assert.Equal(Misspelt, ColourOf(Editor, "harbuor"))
            ' Checks again and again leave the text as it was.
            Press(Editor, Keys.F7)
            ' The text is saved and read back as plain text after repeated checks, to show that
            ' marking changes only colours and never the words themselves.
            Press(Editor, Keys.F7)
            Editor.mnuSave.PerformClick()
            Dim Saved As String = EditorJobTests.SavedRTF(Program.Project.FileWithPath, Program.Project.SceneByID(Editor.ID))
            Assert.Equal("Tom came to the harbuor at dusk.", EditorJobTests.Reader.RtfToTxt(Saved))
        End Using
    End Sub

    <Fact>
    Public Sub SpellCheckOnDisplayAndSaveIsKeptAndChecksWhenSavingAndOpening()
        Using Program As New ProgramWindow(MakeNovel())
            InstallDictionary(Program)
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ' This is a switch that is stored in the settings, so an editor opened later starts
            ' with it on.
            Editor.mnuSpellingOn.PerformClick()
            Assert.Equal("True", Setting("AutoSpell"))
            Editor.txtMain.Text = "The stomr broke."
            Editor.mnuSave.PerformClick()
            Assert.Equal(Misspelt, ColourOf(Editor, "stomr"))
            ' Scene 3's text is set directly before its editor opens, so the mark seen there can
            ' only come from the check that runs on opening.
            Program.Project.SceneByID(3).TextRTF = SceneRTF("Ann ran dwon the quay.")
            Dim Other As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Escape")
            Assert.True(Other.mnuSpellingOn.Checked)
            Assert.Equal(Misspelt, ColourOf(Other, "dwon"))
            ' Clicking the checked item again turns the switch off and stores "False".
            Other.mnuSpellingOn.PerformClick()
            Assert.Equal("False", Setting("AutoSpell"))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutADictionaryTheSpellingMenuOffersTheDownloadThatOpensInTheBrowser()
        Using Program As New ProgramWindow(MakeNovel())
            ' What the start does in the background, at once: the words an earlier test loaded go.
            yWriter6.cSpell.InitDict()
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            Editor.mnuSpellMenu.ShowDropDown()
            Assert.False(Editor.mnuCheckNow.Available)
            Assert.True(Editor.mnuInstallDictionary.Available)
            ' ShellOpened is called once first to clear whatever earlier tests opened, so the
            ' later calls see only this test's launches.
            ProgramWindow.ShellOpened()
            ' The answer is registered before the click raises the question. With "No", nothing is
            ' opened in the browser.
            Program.AnswerMessage("download the dictionary", "No")
            Editor.mnuInstallDictionary.PerformClick()
            Assert.Empty(ProgramWindow.ShellOpened())
            ' With "Yes", the download address is opened, and a message then says which folder to
            ' unpack the word list into.
            Program.AnswerMessage("download the dictionary", "Yes")
            Editor.mnuInstallDictionary.PerformClick()
            Assert.Equal({"http://downloads.sourceforge.net/project/wordlist/12Dicts/5.0/12dicts-5.0.zip"}, ProgramWindow.ShellOpened())
            Assert.Contains(Program.Messages, Function(m) m.Contains("unpack it to " & Path.Combine(Program.DataPath, "Dict")))
        End Using
    End Sub

    <Fact>
    Public Sub OpenTheDictionaryFolderMakesItAndShowsIt()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ProgramWindow.ShellOpened()
            ' The folder is created if it is missing and then handed to the shell to show.
            Editor.OpenDictionaryFolderToolStripMenuItem.PerformClick()
            Assert.Equal({Path.Combine(Program.DataPath, "Dict")}, ProgramWindow.ShellOpened())
            Assert.True(Directory.Exists(Path.Combine(Program.DataPath, "Dict")))
        End Using
    End Sub

    <Fact>
    Public Sub AddingTheSelectionToTheCustomDictionaryStopsItsMark()
        Using Program As New ProgramWindow(MakeNovel())
            InstallDictionary(Program)
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            Editor.txtMain.Text = "Tom met Zarquon, then Blorf."
            Editor.mnuCheckNow.PerformClick()
            ' Zarquon starts at index 8, and a length of 8 also takes in the comma after it. The
            ' assertion expects the custom dictionary to keep only the seven letters.
            Editor.txtMain.Select(Editor.txtMain.Text.IndexOf("Zarquon"), 8)
            ' The word goes into Custom.dic in the Dict folder, and its mark is cleared at once.
            ' Blorf, which was not added, stays marked.
            Editor.ctxAddToDict.PerformClick()
            Assert.Equal({"Zarquon"}, File.ReadAllLines(Path.Combine(Program.DataPath, "Dict", "Custom.dic")))
            Assert.Equal(Black, ColourOf(Editor, "Zarquon"))
            Assert.Equal(Misspelt, ColourOf(Editor, "Blorf"))
        End Using
    End Sub

    <Fact>
    Public Sub TheSpellingColourIsChosenKeptAndReset()
        Using Program As New ProgramWindow(MakeNovel())
            InstallDictionary(Program)
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            Editor.txtMain.Text = "The stomr broke."
            ' The chosen colour is stored as its ARGB value and used by the next check.
            ChooseColour(Blue, AddressOf Editor.SetSpellCheckColourToolStripMenuItem.PerformClick)
            Editor.mnuCheckNow.PerformClick()
            Assert.Equal(Blue.ToArgb, ColourOf(Editor, "stomr"))
            Assert.Equal(CStr(Blue.ToArgb), Setting("EditorSpellingColour"))
            ' A cancelled dialog keeps the stored colour.
            ChooseColour(Color.Empty, AddressOf Editor.SetSpellCheckColourToolStripMenuItem.PerformClick)
            Assert.Equal(CStr(Blue.ToArgb), Setting("EditorSpellingColour"))
            ' The default item puts the mark colour back, so the next check marks the word in the
            ' default red again.
            Editor.tsmDefaultSpellColour.PerformClick()
            Editor.mnuCheckNow.PerformClick()
            Assert.Equal(Misspelt, ColourOf(Editor, "stomr"))
        End Using
    End Sub

    <Fact>
    Public Sub DictionaryAndThesaurusLookUpTheSelectedWordAtTheSettingsAddress()
        ' The extra argument seeds the settings with a lookup address for each service. In each
        ' address, @@@ marks where the selected word is put.
        Using Program As New ProgramWindow(MakeNovel(), "DictionaryURL=http://dict.test/?w=@@@" & vbCrLf & "ThesaurusURL=http://thes.test/@@@/list")
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ProgramWindow.ShellOpened()
            ' The selected word goes in place of @@@. For the thesaurus address, "harbour" gives
            ' the address ending in /harbour/list.
            Editor.txtMain.Select(Editor.txtMain.Text.IndexOf("harbour"), 8)
            Editor.ctxDictLookup.PerformClick()
            Assert.Equal({"http://dict.test/?w=harbour"}, ProgramWindow.ShellOpened())
            Editor.ctxThesLookup.PerformClick()
            Assert.Equal({"http://thes.test/harbour/list"}, ProgramWindow.ShellOpened())
            ' The assertions expect a selection of the first eight characters to be refused as not
            ' a single word, and an empty selection to be refused as no word. Neither opens
            ' anything.
            Editor.txtMain.Select(0, 8)
            Editor.ctxDictLookup.PerformClick()
            Editor.txtMain.Select(0, 0)
            Editor.ctxThesLookup.PerformClick()
            Assert.Empty(ProgramWindow.ShellOpened())
            ' Only the part of each message after the first ": " is compared.
            Assert.Equal({"Please select a single word", "Please select a word"}, Program.Messages.Select(Function(m) m.Substring(m.IndexOf(": ") + 2)))
        End Using
    End Sub

    ' ---- Speech ----

    Private Shared SpeechLog As String

    ''' <summary>
    ''' What the speech engine was asked to say since the last call ("voice: name", "text: words"),
    ''' through a recorder put first on PATH for the whole run that notes its voice and text, runs
    ''' the real espeak-ng, and takes a second as speaking does.
    ''' </summary>
    Private Shared Function Spoken() As String()
        ' The first call sets up the recorder and returns nothing. Each later call returns what
        ' was recorded since the call before, then deletes the log, so tests call it once at the
        ' start to begin with an empty record.
        If SpeechLog Is Nothing Then
            Dim Bin As String = Path.Combine(NewFolder(), "bin")
            Directory.CreateDirectory(Bin)
            SpeechLog = Path.Combine(Bin, "spoken.txt")
            ' The script walks its arguments while keeping the one before in p. The argument after
            ' -v is logged as a voice, and the file named after -f is logged as text. The real
            ' engine then runs with the same arguments.
            File.WriteAllText(Path.Combine(Bin, "espeak-ng"), "#!/bin/sh" & vbLf &
                "for a in ""$@""; do case ""$p"" in -v) echo ""voice: $a"";; -f) echo ""text: $(cat ""$a"")"";; esac; p=""$a""; done >> '" & SpeechLog & "'" & vbLf &
                "/usr/bin/espeak-ng ""$@""" & vbLf & "[ ""$1"" = --voices ] || sleep 1" & vbLf)
            ' The script file is written without execute permission, so it could not run from PATH
            ' until chmod adds it.
            Process.Start("chmod", "+x " & Path.Combine(Bin, "espeak-ng")).WaitForExit()
            ' PATH is changed for the whole test process, and SpeechLog is shared. The recorder is
            ' set up once and serves every speech test that follows.
            Environment.SetEnvironmentVariable("PATH", Bin & ":" & Environment.GetEnvironmentVariable("PATH"))
            Return New String() {}
        End If
        ' Nothing has been spoken since the last call, so no log file exists yet.
        If Not File.Exists(SpeechLog) Then Return New String() {}
        Dim Lines() As String = File.ReadAllLines(SpeechLog)
        File.Delete(SpeechLog)
        Return Lines
    End Function

    <Fact>
    Public Sub ReadAloudSpeaksTheSelectionOrFromTheCaretAndEnds()
        Spoken()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ' Starting at "came", 11 characters cover exactly "came to the": 4 letters, a space, 2
            ' letters, a space and 3 letters.
            Editor.txtMain.Select(Editor.txtMain.Text.IndexOf("came"), 11)
            Editor.tsbReadAloud.PerformClick()
            Assert.True(Editor.tsbStopReading.Available)
            ' The reading ends within a few seconds, sooner or later as the machine is loaded.
            For i As Integer = 1 To 100
                ' The loop waits at most 100 times 100 ms, which is ten seconds, for the read
                ' button to come back. The recorder's sleep of one second keeps the reading going
                ' long enough to be seen.
                ProgramWindow.Wait(100)
                If Editor.tsbReadAloud.Available Then Exit For
            Next
            Assert.True(Editor.tsbReadAloud.Available)
            Assert.False(Editor.tsbStopReading.Available)
            ' A zero-length selection reads from the caret to the end of the text, which is why
            ' the second reading is just "dusk.".
            Editor.txtMain.Select(Editor.txtMain.Text.IndexOf("dusk"), 0)
            Editor.tsbReadAloud.PerformClick()
            ProgramWindow.Wait(1500)
            ' TrimEnd drops any trailing whitespace the text file may carry into the log line.
            Assert.Equal({"text: came to the", "text: dusk."}, Spoken().Select(Function(l) l.TrimEnd))
        End Using
    End Sub

    <Fact>
    Public Sub StopReadingEndsTheSpeech()
        Spoken()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ' Nothing is selected, so reading starts from the caret. The recorder's one-second
            ' sleep keeps it running long enough for Stop to end it.
            Editor.tsbReadAloud.PerformClick()
            ProgramWindow.Wait(300)
            Assert.True(Editor.tsbStopReading.Available)
            Editor.tsbStopReading.PerformClick()
            Assert.True(Editor.tsbReadAloud.Available)
            Assert.False(Editor.tsbStopReading.Available)
        End Using
    End Sub

    <Fact>
    Public Sub TheChosenVoiceReadsAloud()
        Spoken()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ' The handler is registered before the button opens the speech setup form. It picks
            ' the voice in the form's only list box and presses OK.
            Program.Answer(Of SJSpeech.frmConfig)(Sub(f)
                                                      ProgramWindow.AllControls(f).OfType(Of ListBox).Single.SelectedItem = "English (America)"
                                                      ProgramWindow.Press(f, "OK")
                                                  End Sub)
            Editor.tsbSetupSpeech.PerformClick()
            ' The first three characters are "Tom", so the log should show the chosen voice and
            ' then that word.
            Editor.txtMain.Select(0, 3)
            Editor.tsbReadAloud.PerformClick()
            ProgramWindow.Wait(1500)
            Assert.Equal({"voice: English (America)", "text: Tom"}, Spoken())
        End Using
    End Sub

    ' ---- Settings ----

    <Fact>
    Public Sub EditorSettingsDialogStoresBackupPunctuationAndLookupSettingsThatTheEditorUses()
        Using Program As New ProgramWindow(MakeNovel())
            ' The dialog opens from the main window's menu. These fields set sequential backups,
            ' their frequency, a plain-text copy, the punctuation characters and the dictionary
            ' address.
            Program.Answer(Of yWriter6.frmEditorSettings)(Sub(f)
                                                              f.optSequential.Checked = True
                                                              f.txtFreq.Text = "1"
                                                              f.chkCreateTextToo.Checked = True
                                                              f.txtPunctuationChar.Text = "!?"
                                                              f.txtDictURL.Text = "http://dict.test/@@@"
                                                              ProgramWindow.Press(f, "OK")
                                                          End Sub)
            ' After OK, each field's value is found under its own settings key, in the same order
            ' as the keys listed.
            Program.Main.mnuSetupAutobackup.PerformClick()
            Assert.Equal({"True", "1", "True", "!?", "http://dict.test/@@@"}, {"AutoBackupSequential", "SequentialFrequency", "CreateTextToo", "PunctuationChars", "DictionaryURL"}.Select(AddressOf Setting))
            ' A changed field followed by Cancel must leave the stored address as it was.
            Program.Answer(Of yWriter6.frmEditorSettings)(Sub(f)
                                                              f.txtDictURL.Text = "http://other.test/@@@"
                                                              ProgramWindow.Press(f, "Cancel")
                                                          End Sub)
            Program.Main.mnuSetupAutobackup.PerformClick()
            Assert.Equal("http://dict.test/@@@", Setting("DictionaryURL"))
            InstallDictionary(Program)
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ' With only "!" and "?" as punctuation, the hyphen joins "home" and "late" into the
            ' one word "home-late", which is not in the list.
            Editor.txtMain.Text = "Tom came home-late."
            ' The dash is no punctuation now: the spell checker sees one word.
            Press(Editor, Keys.F7)
            Assert.Equal(Misspelt, ColourOf(Editor, "home-late"))
            Editor.mnuSave.PerformClick()
            Dim Folder As String = Path.GetDirectoryName(Program.Project.FileWithPath)
            ' CreateTextToo makes saving also write a plain-text copy of the scene into the
            ' project's Data folder.
            Assert.Equal("Tom came home-late.", File.ReadAllText(Path.Combine(Folder, "Data", "Plain_00001.txt")).Trim)
            Using Zip As ZipArchive = ZipFile.OpenRead(Path.Combine(Program.Project.TodaysBackupFolder, "SequentialSceneBackups.zip"))
                ' One save gives one backup entry, named with Sc1, three two-digit groups, the
                ' scene title and the RTF file name.
                Assert.Matches("^Sc1 \d\d\.\d\d\.\d\d Arrival RTF_00001\.rtf$", Zip.Entries.Single.Name)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheDefaultFontIsChosenForTheEditor()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            Program.Answer(Of yWriter6.frmPickFont)(Sub(f)
                                                        f.cmbFont.Text = "DejaVu Serif"
                                                        f.cmbFontSize.Text = "14"
                                                        ' Cancel stores no font, so the setting keeps its ""
                                                        ' default.
                                                        ProgramWindow.Press(f, "Cancel")
                                                    End Sub)
            ' With OK, the name and size are stored, shown in the font bar, and used as the font
            ' of an editor opened afterwards.
            Editor.mnuSelectFont.PerformClick()
            Assert.Equal("", Setting("EditorFontName"))
            Program.Answer(Of yWriter6.frmPickFont)(Sub(f)
                                                        f.cmbFont.Text = "DejaVu Serif"
                                                        f.cmbFontSize.Text = "14"
                                                        ProgramWindow.Press(f, "OK")
                                                    End Sub)
            Editor.mnuSelectFont.PerformClick()
            Assert.Equal({"DejaVu Serif", "14"}, {Setting("EditorFontName"), Setting("EditorFontSize")})
            Assert.Equal({"DejaVu Serif", "14"}, {Editor.cmbFont.Text, Editor.cmbFontSize.Text})
            Dim Other As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Storm")
            Other.txtMain.Select(0, 3)
            ' SizeInPoints is a Single, and 14 converts to "14" as text.
            Assert.Equal({"DejaVu Serif", "14"}, {Other.txtMain.SelectionFont.Name, CStr(Other.txtMain.SelectionFont.SizeInPoints)})
        End Using
    End Sub

    <Fact>
    Public Sub TextAndBackgroundColoursAreChosenAndKept()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ' The text colour is set to Blue and the background to a pale yellow. The third,
            ' cancelled, choice must not change the background.
            ChooseColour(Blue, AddressOf Editor.SetFontColourToolStripMenuItem.PerformClick)
            ChooseColour(Color.FromArgb(255, 255, 128), AddressOf Editor.SetBackgroundColourToolStripMenuItem.PerformClick)
            ChooseColour(Color.Empty, AddressOf Editor.SetBackgroundColourToolStripMenuItem.PerformClick)
            Assert.Equal(Blue.ToArgb, ColourOf(Editor, "harbour"))
            Assert.Equal(Color.FromArgb(255, 255, 128).ToArgb, Editor.txtMain.BackColor.ToArgb)
            ' The two colours are stored under these keys as ARGB values, and the Storm editor
            ' opened next shows them both.
            Assert.Equal({CStr(Blue.ToArgb), CStr(Color.FromArgb(255, 255, 128).ToArgb)}, {Setting("EditorFG5"), Setting("EditorBG5")})
            Dim Other As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Storm")
            ' The lower-case "storm" must appear in that scene's text, because ColourOf is
            ' case-sensitive.
            Assert.Equal(Blue.ToArgb, ColourOf(Other, "storm"))
            Assert.Equal(Color.FromArgb(255, 255, 128).ToArgb, Other.txtMain.BackColor.ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub KnownNamesAreMarkedInTheirColoursInEveryOpenEditor()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            Dim Other As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Storm")
            ' Tom, Harbour and Lantern are expected to be a known character, place and item of the
            ' project. "saw" matches none of them and stays black.
            Editor.txtMain.Text = "Tom saw the Harbour and the Lantern."
            Editor.mnuMarkKnownChar.PerformClick()
            Editor.mnuMarkKnownLocations.PerformClick()
            Editor.mnuMarkKnownItems.PerformClick()
            ' The expected marking colours are dark blue for characters, Turquoise for places and
            ' MediumOrchid for items.
            Assert.Equal({Color.FromArgb(0, 0, 192).ToArgb, Color.Turquoise.ToArgb, Color.MediumOrchid.ToArgb, Black}, {"Tom", "Harbour", "Lantern", "saw"}.Select(Function(w) ColourOf(Editor, w)))
            Assert.Equal({"True", "True", "True"}, {"HighlightChar", "HighlightLocations", "HighlightItems"}.Select(AddressOf Setting))
            ' The switches live in the shared settings, so an editor that is already open shows
            ' them checked too.
            Assert.True(Other.mnuMarkKnownItems.Checked)
            ' A second click turns place marking off, and Harbour goes back to black while Tom
            ' stays marked.
            Editor.mnuMarkKnownLocations.PerformClick()
            Assert.Equal({Color.FromArgb(0, 0, 192).ToArgb, Black}, {"Tom", "Harbour"}.Select(Function(w) ColourOf(Editor, w)))
            Assert.False(Other.mnuMarkKnownLocations.Checked)
            ' The marking colours: chosen, kept, and back to the defaults.
            ChooseColour(Blue, AddressOf Editor.SetCharacterHighlightToolStripMenuItem.PerformClick)
            ChooseColour(Color.FromArgb(0, 128, 64), AddressOf Editor.SetItemsColourToolStripMenuItem.PerformClick)
            Assert.Equal({Blue.ToArgb, Color.FromArgb(0, 128, 64).ToArgb}, {"Tom", "Lantern"}.Select(Function(w) ColourOf(Editor, w)))
            Assert.Equal({CStr(Blue.ToArgb), CStr(Color.FromArgb(0, 128, 64).ToArgb)}, {Setting("EditorCharColour"), Setting("EditorItemsColour")})
            ' Defaults puts every marking colour back, so Tom and Lantern show their first colours
            ' again.
            Editor.DefaultsToolStripMenuItem.PerformClick()
            Assert.Equal({Color.FromArgb(0, 0, 192).ToArgb, Color.MediumOrchid.ToArgb}, {"Tom", "Lantern"}.Select(Function(w) ColourOf(Editor, w)))
        End Using
    End Sub

    <Fact>
    Public Sub TheHighlightPaletteIsEditedAndOfferedInTheEditor()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            Program.Answer(Of yWriter6.frmHighlightColours)(Sub(f)
                                                                ' Add opens the colour dialog and appends the colour
                                                                ' chosen there. The cancelled second Add appends
                                                                ' nothing, so the third slot stays "".
                                                                ChooseColour(Blue, AddressOf f.cmdAdd.PerformClick)
                                                                ChooseColour(Color.Empty, AddressOf f.cmdAdd.PerformClick)
                                                                ProgramWindow.Press(f, "OK")
                                                            End Sub)
            Editor.SetHighlightColourToolStripMenuItem.PerformClick()
            ' Slot 1 already holds Yellow, so the added Blue lands in slot 2.
            Assert.Equal({CStr(Color.Yellow.ToArgb), CStr(Blue.ToArgb), ""}, {"HighlightColour1", "HighlightColour2", "HighlightColour3"}.Select(AddressOf Setting))
            Assert.Equal({"Highlight 1", "Highlight 2"}, Editor.tsmHighlight.DropDownItems.Cast(Of ToolStripItem).Take(2).Select(Function(i) i.Text))
            Editor.txtMain.Select(0, 3)
            ' Item 1 is "Highlight 2", which paints the selected "Tom" with that slot's colour as
            ' its background.
            Editor.tsmHighlight.DropDownItems(1).PerformClick()
            Assert.Equal(Blue.ToArgb, Editor.txtMain.SelectionBackColor.ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub EditorSwitchesAreKeptAndApplied()
        ' The settings are seeded with hyperlinks switched off, so the editor opens with URL
        ' detection off. Each later click flips a switch.
        Using Program As New ProgramWindow(MakeNovel(), "ClickableHyperlinks=False")
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            Assert.False(Editor.txtMain.DetectUrls)
            Editor.ClickableHyperlinksToolStripMenuItem.PerformClick()
            Editor.AllowTABInEditorWindowToolStripMenuItem.PerformClick()
            Editor.UseRightctrlForDBCSEntryToolStripMenuItem.PerformClick()
            Editor.HideFontBarToolStripMenuItem1.PerformClick()
            Assert.True(Editor.txtMain.DetectUrls)
            Assert.True(Editor.txtMain.AcceptsTab)
            Assert.True(Editor.UseRightctrlForDBCSEntryToolStripMenuItem.Checked)
            Assert.False(Editor.ToolStripFontbar.Visible)
            Assert.Equal({"True", "True", "True", "True"}, {"ClickableHyperlinks", "AllowTabsInEditor", "UseRightctrlForDBCSEntry", "HideFontBar"}.Select(AddressOf Setting))
            ' The second clicks flip tabs and the font bar back, which shows the items toggle and
            ' do not just turn things on.
            Editor.AllowTABInEditorWindowToolStripMenuItem.PerformClick()
            Editor.HideFontBarToolStripMenuItem1.PerformClick()
            Assert.False(Editor.txtMain.AcceptsTab)
            Assert.True(Editor.ToolStripFontbar.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheParagraphIndentIsAskedForAndApplied()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            ' The answer gives the input box's text. Only a number is stored, so "wide" leaves the
            ' earlier "20" in place.
            Program.AnswerMessage("Enter the indent", "OK", Input:="20")
            Editor.SetParagraphIndentToolStripMenuItem.PerformClick()
            Assert.Equal("20", Setting("EditorIndent"))
            Program.AnswerMessage("Enter the indent", "OK", Input:="wide")
            Editor.SetParagraphIndentToolStripMenuItem.PerformClick()
            Assert.Equal("20", Setting("EditorIndent"))
        End Using
    End Sub

    <Fact>
    Public Sub CapitalisationIsAppliedWhileTyping()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            Editor.CapitaliseFirstLetterOfSentenceToolStripMenuItem.PerformClick()
            Editor.AlwaysCapitaliseIToolStripMenuItem.PerformClick()
            Assert.Equal({"True", "True"}, {Setting("CapitaliseFirst"), Setting("CapitaliseI")})
            ' The text is emptied so the typed sentence starts at the beginning, where the first
            ' letter must be capitalised.
            Editor.txtMain.Text = ""
            ' Each key goes through the editor's key handling. That turns "so" and "then" into
            ' "So" and "Then" after a full stop, and each lone "i" into "I".
            Type(Editor, "so i went. then i ran")
            Assert.Equal("So I went. Then I ran", Editor.txtMain.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TypewriterSoundsPlayWhileTypingWithoutASoundDevice()
        Using Program As New ProgramWindow(MakeNovel())
            Dim Editor As yWriter6.frmEditor = EditorJobTests.OpenEditor(Program, "Arrival")
            Editor.TypewriterSoundsToolStripMenuItem.PerformClick()
            Assert.Equal("True", Setting("TypewriterSounds"))
            ' Only log entries made after this count are checked, so entries from earlier tests do
            ' not count.
            Dim Logged As Integer = Logging.cLog.colLog.Count
            Editor.txtMain.Text = ""
            ' vbCr is sent as the Enter key. The rich text box stores that line break as vbLf.
            Type(Editor, "ab" & vbCr & "c")
            ProgramWindow.Wait(500)
            Assert.Equal("ab" & vbLf & "c", Editor.txtMain.Text)
            ' No entry mentioning KeyDown is expected, which means typing with sounds switched on,
            ' and no sound device, raises nothing that the key handler logs.
            Assert.DoesNotContain(Logging.cLog.colLog.Skip(Logged), Function(l) l.Contains("KeyDown"))
        End Using
    End Sub
End Class
