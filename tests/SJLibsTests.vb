Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

' The zip, spelling, speech and version-2 scene libraries, used as the program's backups, editor
' and scene conversion use them. Each test works in a fresh temporary folder.
Public Class SJLibsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a folder of its own under the temporary path, since xUnit makes a new
    ''' instance of the class for every test. That keeps the zip, dictionary and record files of one
    ''' test from meeting those of another.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "sjlibs" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Creates the folder that MakeFile and the tests write into.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>
    ''' Deletes the folder and everything left in it once the test has run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>
    ''' Name may hold forward-slash subfolders, such as "Novel/RTF5/Sc1.rtf", so the parent folders
    ''' are made first; the full path comes back for the zip and spelling calls.
    ''' </summary>
    Private Function MakeFile(ByVal Name As String, ByVal Text As String) As String
        Dim f As String = Path.Combine(Dir, Name)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, Text)
        Return f
    End Function

    <Fact>
    Public Sub BackupZipIsMadeUpdatedListedReadAndRestored()
        ' As the project backup: settings by name, then the project and its RTF files below the
        ' project folder; a second backup run replaces the entries.
        Dim Settings As String = MakeFile("yWriter6.ini", "a=1")
        ' The folder the zip entries are named relative to: Dir/Novel/RTF5/Sc1.rtf is stored as
        ' "RTF5/Sc1.rtf", as the listing below expects.
        Dim ProjectFolder As String = Path.Combine(Dir, "Novel")
        Dim Project As String = MakeFile("Novel/Novel.yw5", "<YWRITER5/>")
        Dim Rtf As String = MakeFile("Novel/RTF5/Sc1.rtf", "{\rtf1 old}")
        Dim Backup As String = Path.Combine(Dir, "Full Backup of Novel.zip")
        Dim cZip As New SJZip.clsZip
        ' Setup is called before the name is set and files are added, in the order the backup
        ' uses.
        cZip.Setup()
        cZip.ZipFilename = Backup
        cZip.AddSingleFile(Settings)
        ' MakeZipFile reports success as 0; the failure test expects a nonzero result instead of
        ' an exception.
        Assert.Equal(0, cZip.MakeZipFile)
        ' The second path is joined with a backslash, Windows style, yet the listing below still
        ' expects it stored as "RTF5/Sc1.rtf".
        Dim Files As New Collection From {Project, ProjectFolder & "\RTF5\Sc1.rtf"}
        Assert.True(New SJZip.clsUpdate().AddOrUpdateMultipleFiles(Backup, ProjectFolder, Files))
        File.WriteAllText(Rtf, "{\rtf1 new}")
        ' The second run with changed RTF must replace the entry, not add one: the listing stays
        ' at three entries and the text read back is the new one.
        Assert.True(New SJZip.clsUpdate().AddOrUpdateMultipleFiles(Backup, ProjectFolder, Files))

        ' Entries keep the order they were added in: the settings from the first zip, then the two
        ' files from the update.
        Assert.Equal({"yWriter6.ini", "Novel.yw5", "RTF5/Sc1.rtf"}, New SJZip.clsList().ListFilesInZip(Backup).Cast(Of String)())
        ' The entry is found by its bare file name, although it is stored under "RTF5/".
        Assert.Equal("{\rtf1 new}", New SJZip.clsUnzipToString().UnzipToString(Backup, "Sc1.rtf"))

        Dim Restored As String = Path.Combine(Dir, "Restored")
        ' Unpacking rebuilds the stored subfolders below the target, so the scene lands in
        ' Restored/RTF5.
        Assert.True(New SJZip.clsUnZip(Backup).UnPackAll(Restored))
        Assert.Equal("{\rtf1 new}", File.ReadAllText(Path.Combine(Restored, "RTF5", "Sc1.rtf")))
        Assert.Equal("<YWRITER5/>", File.ReadAllText(Path.Combine(Restored, "Novel.yw5")))
    End Sub

    <Fact>
    Public Sub SceneBackupsGoIntoOneZipByName()
        ' The editor's sequential backups: the zip is made by the first and replaced entry by entry.
        Dim Zip As String = Path.Combine(Dir, "SequentialSceneBackups.zip")
        Dim Scene As String = MakeFile("Sc1 10.00.00 Intro.rtf", "one")
        Dim cZip As New SJZip.clsZip
        ' No zip exists yet, so this first call creates it.
        Assert.True(cZip.AddFileToZip(Zip, Scene))
        File.WriteAllText(Scene, "two")
        ' The same file with new text replaces its entry: the listing shows one Sc1 entry, holding
        ' "two".
        Assert.True(cZip.AddFileToZip(Zip, Scene))
        Assert.True(cZip.AddFileToZip(Zip, MakeFile("Sc2 10.05.00 Next.rtf", "three")))
        Assert.Equal({"Sc1 10.00.00 Intro.rtf", "Sc2 10.05.00 Next.rtf"}, New SJZip.clsList().ListFilesInZip(Zip).Cast(Of String)())
        Assert.Equal("two", New SJZip.clsUnzipToString().UnzipToString(Zip, "Sc1 10.00.00 Intro.rtf"))
        ' A single file zipped anew, as the debug-file backup does.
        Dim Debug As String = Path.Combine(Dir, "debug.zip")
        ' Zip writes a separate archive holding only this file, apart from the sequential one.
        Assert.True(cZip.Zip(Debug, Scene))
        Assert.Equal({"Sc1 10.00.00 Intro.rtf"}, New SJZip.clsList().ListFilesInZip(Debug).Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ZipFailuresAreReportedNotThrown()
        Dim cZip As New SJZip.clsZip
        cZip.Setup()
        ' The folder does not exist, so the zip cannot be written and MakeZipFile returns nonzero.
        cZip.ZipFilename = Path.Combine(Dir, "no such folder", "a.zip")
        cZip.AddSingleFile(MakeFile("a.txt", "a"))
        Assert.NotEqual(0, cZip.MakeZipFile)
        Assert.False(New SJZip.clsUnZip(Path.Combine(Dir, "missing.zip")).UnPackAll(Dir))
        Assert.Empty(New SJZip.clsList().ListFilesInZip(Path.Combine(Dir, "missing.zip")))
    End Sub

    <Fact>
    Public Sub MisspeltWordIsColouredAndCustomWordIsNot()
        Dim DictFolder As String = Path.Combine(Dir, "Dict")
        Directory.CreateDirectory(DictFolder)
        ' The test relies on the system word list being present at this path.
        File.Copy("/usr/share/dict/american-english", Path.Combine(DictFolder, "american-english"))
        Dim cSpell As New SJSpell.clsSpell
        ' Points the checker at the test folder in place of its usual dictionary location.
        cSpell.OverridePath(DictFolder)
        Assert.True(cSpell.InitDict)
        cSpell.AddWordToCustomDict("Zorblax")

        ' A second checker reads the custom word back from the folder.
        Dim cSpell2 As New SJSpell.clsSpell
        cSpell2.OverridePath(DictFolder)
        Assert.True(cSpell2.InitDict)
        Using Box As New RichTextBox
            Box.Text = "Zorblax didn't see the qwzzyt, she said."
            cSpell2.SpellCheckRichText(Box, Color.Black, Color.Red)
            ' "didn't" must pass with its apostrophe and "said" with the comma after it, so word
            ' splitting must strip punctuation but keep contractions.
            For Each w As String In {"Zorblax", "didn't", "see", "qwzzyt", "said"}
                Box.Select(Box.Text.IndexOf(w), w.Length)
                ' Colours are compared as ARGB because Color equality also compares names, and a
                ' named colour differs from the same colour read back from the box.
                Assert.Equal(If(w = "qwzzyt", Color.Red, Color.Black).ToArgb(), Box.SelectionColor.ToArgb())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub NoDictionaryMeansNoSpellCheck()
        Dim cSpell As New SJSpell.clsSpell
        ' The folder was never made, so there is no dictionary, and both calls report false.
        cSpell.OverridePath(Path.Combine(Dir, "Dict"))
        Assert.False(cSpell.InitDict)
        Assert.False(cSpell.DictAvailable)
    End Sub

    <Fact>
    Public Sub CleanPunctuationStripsBothEnds()
        ' The word is wrapped in curly quotes with a full stop inside. Both ends are stripped and
        ' the inner apostrophe is kept, and the change is seen in Word itself after the call.
        Dim Word As String = ChrW(&H201C) & "don't." & ChrW(&H201D)
        Dim cSpell As New SJSpell.clsSpell
        cSpell.CleanPunctuation(Word)
        Assert.Equal("don't", Word)
    End Sub

    ' Runs the talker with PATH set to Folder first, restoring PATH afterwards.
    Private Sub WithPath(ByVal Folder As String, ByVal Body As Action)
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", Folder & Path.PathSeparator & OldPath)
        ' Finally puts PATH back even when an assertion in Body throws, so later tests see the
        ' usual search path.
        Try
            Body()
        Finally
            Environment.SetEnvironmentVariable("PATH", OldPath)
        End Try
    End Sub

    <Fact>
    Public Sub TalkerHandsTextAndVoiceToTheEngineAndStops()
        ' An engine that records its arguments and text, then speaks until it is stopped.
        Dim Record As String = Path.Combine(Dir, "record.txt")
        ' The fake engine writes its arguments, each followed by "|", then the text of its fourth
        ' argument, the file after -f. It writes to a .tmp file and moves it into place, so Record
        ' only appears complete. Sleeping then stands in for speech. For "-v English (America) -f
        ' file" the split gives parts 0 to 3 as the arguments and part 4 as the text.
        Dim Engine As String = MakeFile("bin/espeak-ng", "#!/bin/sh" & vbLf & "printf '%s|' ""$@"" > """ & Record & ".tmp""" & vbLf &
            "cat ""$4"" >> """ & Record & ".tmp""" & vbLf & "mv """ & Record & ".tmp"" """ & Record & """" & vbLf & "exec sleep 30" & vbLf)
        ' The script must be executable to be started from PATH.
        Process.Start("chmod", "+x """ & Engine & """").WaitForExit()
        Dim Done As New ManualResetEventSlim
        WithPath(Path.GetDirectoryName(Engine),
            Sub()
                Dim Talker As New SJSpeech.clsTalker
                AddHandler Talker.SpeakCompleted, Sub() Done.Set()
                Talker.SelectVoice("English (America)")
                Talker.StoreTextFile("Once upon a time")
                Talker.Start()
                ' Waits up to 100 × 100 ms, ten seconds, for the engine to have run.
                For i As Integer = 1 To 100
                    If File.Exists(Record) Then Exit For
                    Thread.Sleep(100)
                Next
                ' The engine is still sleeping, so SpeakCompleted must not have fired yet.
                Assert.False(Done.IsSet)
                Talker.StopSpeaking()
            End Sub)
        ' StopSpeaking ends the engine, and the completion event is then expected within ten
        ' seconds.
        Assert.True(Done.Wait(10000))
        Dim Parts As String() = File.ReadAllText(Record).Split("|"c)
        Assert.Equal({"-v", "English (America)", "-f"}, Parts.Take(3))
        Assert.Equal("Once upon a time", Parts(4))
    End Sub

    <Fact>
    Public Sub TalkerCompletesWithTheRealEngineWithoutSound()
        ' Where there is no sound device espeak-ng fails at once; the talker still completes.
        Dim Done As New ManualResetEventSlim
        Dim Talker As New SJSpeech.clsTalker
        AddHandler Talker.SpeakCompleted, Sub() Done.Set()
        Talker.StoreTextFile("Hi")
        Talker.Start()
        ' The real engine may fail at once or take time, so the wait allows thirty seconds.
        Assert.True(Done.Wait(30000))
    End Sub

    <Fact>
    Public Sub NoEngineMeansNoTalker()
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH")
        ' PATH holds only the empty test folder, so no engine can be found and the constructor
        ' itself throws.
        Environment.SetEnvironmentVariable("PATH", Dir)
        Try
            Assert.Throws(Of FileNotFoundException)(Function() New SJSpeech.clsTalker)
        Finally
            Environment.SetEnvironmentVariable("PATH", OldPath)
        End Try
    End Sub

    <Fact>
    Public Sub TwoVersion2ScenesGiveTwoScenesWithTheirFields()
        ' The line before the first "<@@@>" starts no scene, so two separators give two scenes.
        ' After "Content=" every following line belongs to the content, even one that looks like
        ' "Status=". In the second scene "Day=x" does not read as a number.
        Dim Text As String = "Old scene (120 words)" & vbCrLf & "<@@@>" & vbCrLf &
            "Desc=Arrival" & vbCrLf & "LongDesc=Jane reaches the castle" & vbCrLf & "Actor=Jane" & vbCrLf &
            "Goal=Get in" & vbCrLf & "Conflict=The gate is shut" & vbCrLf & "Result=She climbs" & vbCrLf &
            "Day=3" & vbCrLf & "Hour=21" & vbCrLf & "Minute=15" & vbCrLf & "LastsDays=0" & vbCrLf & "LastsHours=1" & vbCrLf &
            "LastsMinutes=30" & vbCrLf & "Field1=4" & vbCrLf & "Field2=3" & vbCrLf & "Field3=2" & vbCrLf & "Field4=1" & vbCrLf &
            "Status=3" & vbCrLf & "Content=It was dark." & vbCrLf & "Status=not a field here" & vbCrLf &
            "<@@@>" & vbCrLf & "Actor=Tom" & vbCrLf & "Day=x" & vbCrLf & "Content=" & vbCrLf & "Morning."
        Dim cYW2 As New yW2Lib.clsYW2Text(SJVars.clsShared.cLog)
        cYW2.SetText(Text, False)
        Assert.Equal(2, cYW2.SceneCount)
        With cYW2.Scene(1)
            Assert.Equal({"Arrival", "Jane reaches the castle", "Jane", "Get in", "The gate is shut", "She climbs"}, {.Desc, .LongDesc, .Actor, .Goal, .Conflict, .Result})
            Assert.Equal({3, 21, 15, 0, 1, 30, 4, 3, 2, 1, 3}, {.Day_Renamed, .Hour_Renamed, .Minute_Renamed, .LastsDays, .LastsHours, .LastsMinutes, .Field1, .Field2, .Field3, .Field4, .Status})
            ' TrimEnd drops the line break left at the end of the content.
            Assert.Equal("It was dark." & vbCrLf & "Status=not a field here", .Content.TrimEnd())
        End With
        ' Fields a scene leaves out (or that do not read) keep their defaults: no title, status 2.
        With cYW2.Scene(2)
            Assert.Equal({"N/A", "N/A", "Tom"}, {.Desc, .LongDesc, .Actor})
            ' "Day=x" cannot be read, so the day stays 0.
            Assert.Equal(0, .Day_Renamed)
            Assert.Equal(2, .Status)
            Assert.Equal("Morning.", .Content.Trim())
        End With
    End Sub

End Class
