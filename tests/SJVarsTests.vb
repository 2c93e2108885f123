Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports SJVars
Imports Xunit

' The module's objects are one per program, as the program shares them; tests that use them must
' not run at the same time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The shared services of SJVars.clsShared as the program calls them.
Public Class SJVarsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder under the temp path, because xUnit makes a new instance of the
    ''' class per test; the GUID in "N" format is 32 hex digits with no dashes, so no two runs share
    ''' a folder.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "SJVarsTests_" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' The folder is made before any test body runs, because the tests write log, ini and project
    ''' files straight into it without creating it first.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>
    ''' Dispose runs after every test. English is restored first so that a language chosen by one
    ''' test does not reach the next test through the shared cLang object; then the temp folder is
    ''' deleted with everything in it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        cLang.SetLanguage("English")
        Directory.Delete(Folder, True)
        ' Only the two files these tests write into the shared languages folder are removed; any
        ' other language files there are left as they were.
        For Each Made As String In {"Testish.lng", "Template.txt"}
            File.Delete(Path.Combine(cLang.LanguagesFolder, Made))
        Next
        ' The languages folder itself is removed only when nothing is left in it, so a folder that
        ' held other files before the run stays.
        If Directory.Exists(cLang.LanguagesFolder) AndAlso Not Directory.EnumerateFileSystemEntries(cLang.LanguagesFolder).Any Then Directory.Delete(cLang.LanguagesFolder)
    End Sub

    <Fact>
    Public Sub LogWritesEntriesWithTheirMethodToItsFile()
        Dim LogFile As String = Path.Combine(Folder, "Log.txt")
        ' The shared log is pointed at the temp folder so the test does not write into the
        ' program's own log; the file is later read back through CurrentLogFilename, which the
        ' asserts show names that same file.
        cLog.OverrideLogFilename(LogFile)
        ' AddAction takes either a text or an exception, together with the method it came from;
        ' GetCurrentMethod supplies this test method.
        cLog.AddAction("Saving project", MethodBase.GetCurrentMethod)
        cLog.AddAction(New IOException("Disk full"), MethodBase.GetCurrentMethod)
        ' The entries are read from the file only after this call, so the file is expected to hold
        ' them once WriteActionsToLog has run.
        cLog.WriteActionsToLog()
        Dim Text As String = File.ReadAllText(cLog.CurrentLogFilename)
        ' The expected text shows the entry format: the message (or the exception's Message), then
        ' " in ", the declaring type name, a dot and the method name.
        Assert.Contains("Saving project in SJVarsTests.LogWritesEntriesWithTheirMethodToItsFile", Text)
        Assert.Contains("Disk full in SJVarsTests.LogWritesEntriesWithTheirMethodToItsFile", Text)
    End Sub

    <Fact>
    Public Sub SettingSurvivesSaveAndFreshLoad()
        Dim IniFile As String = Path.Combine(Folder, "yWriter6.ini")
        ' Four kinds of value are stored: a string, a Boolean, a Single, and a string holding a
        ' CRLF and a backslash, all of which must come back unchanged from the ini file.
        cSettings.sSet("LangID", "Deutsch")
        cSettings.sSet("OverwriteExport", True)
        cSettings.sSet("UIFontSize", 9.5F)
        cSettings.sSet("LastNote", "two" & vbCrLf & "lines \ here")
        cSettings.SaveSettings(IniFile)
        ' Loading a file that does not exist is expected to leave no values behind: LangID then
        ' reads as the default "English", so the earlier "Deutsch" is gone from memory and loading
        ' replaces rather than merges.
        cSettings.LoadSettings(Path.Combine(Folder, "missing.ini"))
        Assert.Equal("English", cSettings.sGet("LangID", "English"))
        ' sGet's second argument is the default returned when the name is absent; the casts turn
        ' the returned value back into the type that was stored, e.g. 9.5F rather than the 8.25F
        ' default.
        cSettings.LoadSettings(IniFile)
        Assert.Equal("Deutsch", cSettings.sGet("LangID", "English"))
        Assert.True(CBool(cSettings.sGet("OverwriteExport", False)))
        Assert.Equal(9.5F, CSng(cSettings.sGet("UIFontSize", 8.25F)))
        Assert.Equal("two" & vbCrLf & "lines \ here", cSettings.sGet("LastNote", ""))
    End Sub

    ''' <summary>
    ''' Writes Name.lng into the shared languages folder as UTF-8, with English text on the left of
    ''' each "=" and the translation on the right; the folder is created first because Dispose
    ''' removes it when empty.
    ''' </summary>
    Private Sub WriteLanguageFile(ByVal Name As String, ByVal Lines As String)
        Directory.CreateDirectory(cLang.LanguagesFolder)
        File.WriteAllText(Path.Combine(cLang.LanguagesFolder, Name & ".lng"), Lines, Encoding.UTF8)
    End Sub

    <Fact>
    Public Sub MessageFallsBackToEnglishAndUsesTheChosenLanguageFile()
        ' With no Testish.lng yet, choosing it is expected to leave the language at English, and
        ' GetTranslation then returns the English key with the suffix appended: "Goal" & ": 3"
        ' gives "Goal: 3".
        cLang.SetLanguage("Testish")
        Assert.Equal("English", cLang.CurrentLanguage)
        Assert.Equal("Goal: 3", cLang.GetTranslation("Goal", ": 3"))

        ' The file covers four cases: a ";" comment line, a plain pair, an entry with an empty
        ' translation, and a key and translation written with "\n".
        WriteLanguageFile("Testish", "; comment" & vbCrLf & "Goal=Ziel" & vbCrLf & "Outcome=" & vbCrLf & "Two\nlines=Zwei\nZeilen" & vbCrLf)
        cLang.SetLanguage("Testish")
        Assert.Equal("Testish", cLang.CurrentLanguage)
        ' The suffix goes after the translated text: "Ziel" & ": 3" gives "Ziel: 3".
        Assert.Equal("Ziel: 3", cLang.GetTranslation("Goal", ": 3"))
        ' An empty right-hand side falls back to the English key itself.
        Assert.Equal("Outcome", cLang.GetTranslation("Outcome"))
        ' "\n" in the file stands for a CRLF on both sides, so a key looked up with vbCrLf matches
        ' "Two\nlines" and returns a CRLF in the translation.
        Assert.Equal("Zwei" & vbCrLf & "Zeilen", cLang.GetTranslation("Two" & vbCrLf & "lines"))
    End Sub

    <Fact>
    Public Sub LanguageMenuChoiceTranslatesFormAndEnglishRestoresIt()
        WriteLanguageFile("Testish", "Project=Projekt" & vbCrLf & "Save=Speichern" & vbCrLf & "Title=Titel" & vbCrLf)
        ' The form has its own caption, menu items at two levels and a ListView column header, so
        ' the test checks that TranslateForm reaches each of these kinds of caption.
        Using Frm As New Form With {.Text = "Project"}
            Dim Menu As New MenuStrip
            Dim mnuProject As New ToolStripMenuItem("Project")
            Dim mnuSave As New ToolStripMenuItem("Save")
            Dim mnuChooseLang As New ToolStripMenuItem("Language")
            mnuProject.DropDownItems.AddRange({mnuSave, mnuChooseLang})
            Menu.Items.Add(mnuProject)
            Dim List As New ListView
            List.Columns.Add("Title")
            Frm.Controls.AddRange({Menu, List})

            ' FillLanguageMenu is expected to add English first and then one item per .lng file;
            ' each item's Tag holds an integer that SetLanguage accepts.
            cLang.FillLanguageMenu(mnuChooseLang)
            Dim Items As List(Of ToolStripItem) = mnuChooseLang.DropDownItems.Cast(Of ToolStripItem).ToList
            Assert.Equal({"English", "Testish"}, Items.Select(Function(i) i.Text))
            cLang.SetLanguage(CType(Items(1).Tag, Integer))
            cLang.TranslateForm(Frm)
            ' The language item itself still reads "Testish" after the translation pass.
            Assert.Equal({"Projekt", "Projekt", "Speichern", "Titel", "Testish"},
                         {Frm.Text, mnuProject.Text, mnuSave.Text, List.Columns(0).Text, Items(1).Text})

            ' A caption the program sets anew is translated from its new English text.
            mnuSave.Text = "Title"
            ' Items(0) is English; switching to it turns Projekt back into Project and Titel back
            ' into Title.
            cLang.SetLanguage(CType(Items(0).Tag, Integer))
            cLang.TranslateForm(Frm)
            Assert.Equal({"Project", "Project", "Title", "Title"}, {Frm.Text, mnuProject.Text, mnuSave.Text, List.Columns(0).Text})
        End Using
    End Sub

    <Fact>
    Public Sub TemplateHoldsEnglishCaptionsAndLanguageFilesConformToIt()
        ' The second entry names a text that no form shows, so conforming later moves it under ";
        ' Other texts".
        WriteLanguageFile("Testish", "Save=Speichern" & vbCrLf & "Only in messages=Nur in Meldungen" & vbCrLf)
        cLang.SetLanguage("Testish")
        Dim Template As String = Path.Combine(cLang.LanguagesFolder, "Template.txt")
        Using Frm As New Form With {.Name = "frmTest", .Text = "Save"}
            Frm.Controls.Add(New Button With {.Text = "Cancel"})
            ' The form is translated before the template is written, yet the template lines hold
            ' "Save=" rather than "Speichern", so the template always gets the English captions.
            cLang.TranslateForm(Frm)
            ' After the calls with True and then False, the file holds one section for the form:
            ' its name as a ";" line, each caption as "English=" with an empty translation, and
            ' the name again; the assert skips the file's first line.
            cLang.FormToTemplateFile(Frm, Template, True)
            cLang.FormToTemplateFile(Frm, Template, False)
        End Using
        Assert.Equal({"; frmTest", "Save=", "Cancel=", "; frmTest"}, File.ReadAllLines(Template).Skip(1))

        ' Testish.lng is rewritten in template order: template lines get their existing
        ' translations ("Save=Speichern"), untranslated ones stay empty ("Cancel="), and entries
        ' missing from the template go after "; Other texts", so no translation is lost.
        cLang.ForceConformLanguageFiles()
        Assert.Equal({"; frmTest", "Save=Speichern", "Cancel=", "; frmTest", "; Other texts", "Only in messages=Nur in Meldungen"},
                     File.ReadAllLines(Path.Combine(cLang.LanguagesFolder, "Testish.lng")).Skip(1))
        ' The rewritten file must still load, with the same translation as before.
        Assert.Equal("Speichern", cLang.GetTranslation("Save"))
    End Sub

    <Fact>
    Public Sub LibraryFormsGoIntoTheTemplate()
        Dim Template As String = Path.Combine(Folder, "Template.txt")
        ' The template goes to the temp folder rather than the languages folder, so Dispose
        ' removes it with the folder; the asserts expect the date and time form's section and an
        ' "OK" caption among its lines.
        cLang.SpacejockFormsToTemplate(cSettings, cLog, cDateSubs, Template)
        Dim Lines As String() = File.ReadAllLines(Template)
        Assert.Contains("; frmDateTime", Lines)
        Assert.Contains("OK=", Lines)
    End Sub

    <Fact>
    Public Sub TextFilesReadBackInTheEncodingTheyWereWrittenIn()
        ' The text has accented letters, an en dash and double quotes, which a decoding that does
        ' not match the writing would change.
        Dim Text As String = "Café – naïve ""quotes""" & vbCrLf & "line 2"
        Dim Project As String = Path.Combine(Folder, "Book.yw6")
        ' WriteUnicodeForced writes UTF-8 with a byte order mark: the first three bytes are EF BB
        ' BF.
        Assert.True(cFile.WriteUnicodeForced(Project, Text))
        Assert.Equal({&HEF, &HBB, &HBF}, File.ReadAllBytes(Project).Take(3).Select(Function(b) CInt(b)))
        Dim Back As String = ""
        ' ReadTextAuto returns the same text for this BOM file, for the BOM-less file from
        ' SaveTextFile and for the file from WriteFileSysEncoded, so it picks the decoding per
        ' file.
        Assert.True(cFile.ReadTextAuto(Project, Back, True))
        Assert.Equal(Text, Back)
        Back = ""
        Assert.True(cFile.ReadUnicodeForced(Project, Back))
        Assert.Equal(Text, Back)

        ' The RTF5 subfolder does not exist yet; MkMissingDir creates it from the path that
        ' PathOnly cuts off the file name.
        Dim Scene As String = Path.Combine(Folder, "RTF5", "Scene.rtf")
        cFile.MkMissingDir(cFile.PathOnly(Scene))
        Assert.True(cFile.SaveTextFile(Scene, Text, False))
        ' Files from SaveTextFile with False carry no UTF-8 byte order mark.
        Assert.NotEqual(&HEF, CInt(File.ReadAllBytes(Scene)(0)))
        Back = ""
        Assert.True(cFile.LoadTextFile(Scene, Back, False))
        Assert.Equal(Text, Back)
        Back = ""
        Assert.True(cFile.ReadTextAuto(Scene, Back, True))
        Assert.Equal(Text, Back)

        Dim V5 As String = Path.Combine(Folder, "Book.yw5")
        Assert.True(cFile.WriteFileSysEncoded(V5, Text))
        Assert.NotEqual(&HEF, CInt(File.ReadAllBytes(V5)(0)))
        Back = ""
        Assert.True(cFile.ReadTextAuto(V5, Back, True))
        Assert.Equal(Text, Back)

        ' WriteAsciiForced overwrites the scene with plain ASCII RTF; ReadTextFileIntoArray gives
        ' one element per line, so a one-line file yields a one-element array.
        cFile.WriteAsciiForced(Scene, "{\rtf1 plain}")
        Assert.True(cFile.ReadAsciiForced(Scene, Back))
        Assert.Equal("{\rtf1 plain}", Back)
        Assert.Equal({"{\rtf1 plain}"}, cFile.ReadTextFileIntoArray(Scene))

        ' Failures come back as False rather than an exception: a missing file to read, and a
        ' write into a folder that does not exist.
        Assert.False(cFile.ReadTextAuto(Path.Combine(Folder, "missing.txt"), Back, True))
        Assert.False(cFile.WriteTextFile(Path.Combine(Folder, "no such folder", "x.txt"), Text, False))
    End Sub

    <Fact>
    Public Sub BackupFilesAreCopiedListedAndErased()
        ' A dated folder two levels down, both levels made by one MkMissingDir call.
        Dim Backups As String = Path.Combine(Folder, "Backups", "2024-03-05")
        cFile.MkMissingDir(Backups)
        Assert.True(cFile.FolderExists(Backups))
        Dim Project As String = Path.Combine(Folder, "Book.yw5")
        cFile.WriteTextFile(Project, "<PROJECT/>", False)
        Dim Bak As String = Path.Combine(Backups, cFile.FileOnly(Project) & ".bak")
        ' Copying onto the same target twice returns True both times, so CopyFile replaces an
        ' existing copy.
        Assert.True(cFile.CopyFile(Project, Bak))
        Assert.True(cFile.CopyFile(Project, Bak))
        Assert.Equal("<PROJECT/>", File.ReadAllText(Bak))
        ' A missing source gives False.
        Assert.False(cFile.CopyFile(Path.Combine(Folder, "missing.yw5"), Bak))
        ' One zip in the dated folder and one directly under Backups give the recursive listing
        ' files at two levels.
        cFile.WriteTextFile(Path.Combine(Backups, "a.zip"), "", False)
        cFile.WriteTextFile(Path.Combine(Folder, "Backups", "b.zip"), "", False)

        ' FileExists accepts a wildcard in the file part: Book.yw5 matches "*.yw5", and nothing in
        ' the folder matches "*.yw6".
        Assert.True(cFile.FileExists(Path.Combine(Folder, "*.yw5")))
        Assert.False(cFile.FileExists(Path.Combine(Folder, "*.yw6")))
        Dim Files As New Collection
        ' FillFiles takes several patterns separated by ";" and adds bare file names; the expected
        ' order puts a.zip before Book.yw5.bak, which only a comparison that ignores case gives,
        ' since ordinal order puts "B" (66) before "a" (97).
        cFile.FillFiles(Backups, "*.zip;*.bak", Files)
        cCol.SortSimpleCollection_DeletesKeys(Files)
        Assert.Equal({"a.zip", "Book.yw5.bak"}, Files.Cast(Of String))
        Files.Clear()
        ' FillFilesRecursed adds paths relative to the start folder: the nested file comes back as
        ' dated folder, separator, "a.zip", and the top-level one as plain "b.zip"; the list is
        ' sorted because its order is not relied on.
        cFile.FillFilesRecursed(Path.Combine(Folder, "Backups"), "*.zip", Files)
        Assert.Equal({"2024-03-05" & Path.DirectorySeparatorChar & "a.zip", "b.zip"}, Files.Cast(Of String).OrderBy(Function(s) s))

        ' With False, EraseFolder deletes the files directly in the folder (b.zip) but leaves
        ' subfolders and their files (the .bak stays); with True the subfolders go too, yet
        ' Backups itself is kept.
        cFile.EraseFolder(Path.Combine(Folder, "Backups"), False)
        Assert.True(File.Exists(Bak))
        Assert.False(File.Exists(Path.Combine(Folder, "Backups", "b.zip")))
        cFile.EraseFolder(Path.Combine(Folder, "Backups"), True)
        Assert.False(Directory.Exists(Backups))
        Assert.True(Directory.Exists(Path.Combine(Folder, "Backups")))
    End Sub

    <Fact>
    Public Sub PathPartsTakeEitherSlash()
        ' The path helpers take backslash and forward-slash paths alike.
        Assert.Equal("C:\Books\Novel", cFile.PathOnly("C:\Books\Novel\My Book.yw5"))
        Assert.Equal("My Book.yw5", cFile.FileOnly("/home/me/Novel/My Book.yw5"))
        ' Only a dot in the file name counts, so ".v2" in a folder name is ignored: a name without
        ' a dot gives "" from ExtOnly, and FileWithoutExt returns the whole path unchanged.
        Assert.Equal("yw5", cFile.ExtOnly("C:\Books\Novel.v2\My Book.yw5"))
        Assert.Equal("", cFile.ExtOnly("C:\Books\Novel.v2\README"))
        Assert.Equal("C:\Books\Novel.v2\README", cFile.FileWithoutExt("C:\Books\Novel.v2\README"))
        Assert.Equal("/home/me/My Book", cFile.FileWithoutExt("/home/me/My Book.yw5"))
        ' A trailing separator is passed over, so the last folder is the name before it.
        Assert.Equal("Novel", cFile.LastFolder("C:\Books\Novel\"))
        ' A separator is added only when missing, so both forms give the same result.
        Assert.Equal(cFile.AddSlashIfMissing("/home/me/"), cFile.AddSlashIfMissing("/home/me"))
        Dim Name As String = " Chapter 1: ""Start"" / End? "
        ' CleanString changes Name in place: it drops the colon, quotes, slash and question mark
        ' and trims both ends; the spaces on each side of the removed "/" remain, giving "Start
        ' End".
        cFile.CleanString(Name)
        Assert.Equal("Chapter 1 Start  End", Name)
    End Sub

    <Fact>
    Public Sub TagHelpersFindReplaceAndStripMarkedText()
        ' Two SCENE blocks, so the helpers are checked to act on the first match: ExtractWithTags
        ' returns "<ID>1</ID>", not the second ID.
        Dim XML As String = "<SCENE><ID>1</ID><Title>Secret</Title><Password>pw</Password></SCENE><SCENE><ID>2</ID></SCENE>"
        ' The closing tag is the opening tag with "/" put after "<".
        Assert.Equal("</SCENE>", cHtml.ConvertToCloseTag("<SCENE>"))
        Assert.Equal("<ID>1</ID>", cHtml.ExtractWithTags(XML, "<ID>", "</ID>"))
        ' Tags that are absent give "".
        Assert.Equal("", cHtml.ExtractBetweenTags(XML, "<Desc>", "</Desc>"))
        ' The tags are passed in lower case yet the mixed-case Title content is replaced, so
        ' matching ignores case; the tags in the result keep their own case.
        Assert.Equal("<SCENE><ID>1</ID><Title>Title Removed</Title><Password>pw</Password></SCENE><SCENE><ID>2</ID></SCENE>",
                     cHtml.ReplaceBetweenTags(XML, "<title>", "</title>", "Title Removed"))
        ' Given a tag name without brackets, StripBetweenTags changes XML in place; the assert
        ' shows only that the content "pw" is gone.
        cHtml.StripBetweenTags(XML, "Password")
        Assert.DoesNotContain("pw", XML)
        Dim Html As String = "Text[epub_a] more[epub_b]"
        ' With explicit markers every marked run is removed, markers included: both "[epub_a]" and
        ' "[epub_b]" go, leaving "Text more".
        cHtml.StripBetweenTags(Html, "[epub_", "]")
        Assert.Equal("Text more", Html)
        Html = "<p>Fish &amp; chips<br/>tonight</p>"
        ' Entities are decoded, "<br/>" and the closing paragraph each become a CRLF, and the tags
        ' are dropped.
        cHtml.HTMLToPlainText(Html)
        Assert.Equal("Fish & chips" & vbCrLf & "tonight" & vbCrLf, Html)
        ' "é" becomes its numeric entity (code point 233), and the angle brackets become named
        ' entities.
        Assert.Equal("Caf&#233; &lt;b&gt;", cHtml.TextToHtmlConst("Café <b>"))
    End Sub

    <Fact>
    Public Sub TextHelpersCountAndMarkWords()
        ' With True, dash runs and the ellipsis are not counted: "The cat sat down" is 4; with
        ' False they count as words, giving 6.
        Assert.Equal(4, cText.Wordcount("The cat -- sat" & vbCrLf & "down ...", True))
        Assert.Equal(6, cText.Wordcount("The cat -- sat" & vbCrLf & "down ...", False))
        Assert.Equal(0, cText.Wordcount("", True))
        ' FindFirst returns the 1-based position of the first of any listed character: "!" is the
        ' eighth character of "He left! Then?"; 0 means none was found.
        Assert.Equal(8, cText.FindFirst("He left! Then?", ".?!"))
        Assert.Equal(0, cText.FindFirst("No end", ".?!"))
        ' Occurrences of the marker are replaced alternately: the first and third quotes become
        ' the opening text and the second and fourth the closing text.
        Assert.Equal("He said ``Hi'' and ``Bye''", cText.ReplaceAlternatingMarkers("He said ""Hi"" and ""Bye""", """"c, "``", "''"))
        Dim Markup As String = "[i]one" & vbCrLf & "two[/i]" & vbCrLf & "three"
        ' The line break is replaced only inside an [i]...[/i] block, so the italic run closes
        ' before the break and reopens after it; the break after "[/i]" before "three" stays as it
        ' was.
        cText.ReplaceWithinBlocks(Markup, "[i]", "[/i]", vbCrLf, "[/i]" & vbCrLf & "[i]")
        Assert.Equal("[i]one[/i]" & vbCrLf & "[i]two[/i]" & vbCrLf & "three", Markup)
        Dim Desc As String = "A scene.  " & vbCrLf & vbTab
        ' Trailing spaces, CRLF and tab are removed in place, and the final period is kept.
        cText.EatCrapFromEnd(Desc)
        Assert.Equal("A scene.", Desc)
        ' StringsEqual ignores case.
        Assert.True(cText.StringsEqual("AutoBackups", "autobackups"))
    End Sub

    <Fact>
    Public Sub WordUsageCountsEachWordAcrossCalls()
        Dim Words As New Collection
        ' Counts add up across calls in the same collection: "the" is seen as "The" and "the" here
        ' and "the" in the next call, giving 3.
        BreakAndHash(Words, "The dog's bone. the DOG")
        BreakAndHash(Words, "the end")
        ' Words are keyed in lower case, so "DOG" counts under "dog"; "dog's" stays one word with
        ' its apostrophe, and "bone." loses its period, giving five keys: the, dog's, bone, dog,
        ' end.
        Assert.Equal(3, CType(Words("the"), clsWordCount).Count)
        Assert.Equal(1, CType(Words("dog's"), clsWordCount).Count)
        Assert.Equal(1, CType(Words("dog"), clsWordCount).Count)
        Assert.Equal(5, Words.Count)
    End Sub

    <Fact>
    Public Sub UpdateLinksFollowTheUpdateSiteSetting()
        ' With no UpdateSite setting the link starts at clsWWW.DefaultSite; the file name is the
        ' program name plus "Version.txt", or "BetaVersion.txt" when the second argument is True.
        Assert.Equal(clsWWW.DefaultSite & "yWriter6Version.txt", cWWW.GenVersionLink("yWriter6", False))
        cSettings.sSet("UpdateSite", "http://127.0.0.1:8123/updates")
        ' The set site has no trailing slash, yet the link has one before the file name, so the
        ' link builder adds it when it is missing.
        Assert.Equal("http://127.0.0.1:8123/updates/yWriter6BetaVersion.txt", cWWW.GenVersionLink("yWriter6", True))
        Assert.Equal("http://127.0.0.1:8123/updates/yWriter6Details.html", cWWW.GenDetailsLink("yWriter6", False))
        ' The setting is removed so later tests see the default site again.
        cSettings.DeleteSettingByName("UpdateSite")
    End Sub

    <Fact>
    Public Sub RegistrationCheckRefuses()
        cSettings.sSet("RegName", "Some Writer")
        cSettings.sSet("RegSer", "ABCD-1234")
        ' DecryptWithUnwrapW, applied to the plain text stored here, gives an empty name.
        Dim RegName As String = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegName", ""))
        Dim RegSerial As String = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegSer", ""))
        Assert.Equal("", RegName)
        ' PassedReg returns False for the decrypted pair and for the plain pair alike.
        Assert.False(cReg.PassedReg("YW5", RegName, RegSerial))
        Assert.False(cReg.PassedReg("YW6", "Some Writer", "ABCD-1234"))
    End Sub
End Class
