Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports SJVars.clsShared
Imports Xunit

' Tools, interface settings, help, registration and the update check, as a user runs them.
Public Class ToolsHelpJobTests
    Implements IDisposable

    ''' <summary>
    ''' Reads a setting as text, with "" when it is absent, so the asserts can compare values the
    ''' program stored as any type.
    ''' </summary>
    Private Shared Function Setting(ByVal Name As String) As String
        Return CStr(cSettings.sGet(Name, ""))
    End Function

    ''' <summary>
    ''' Writes Deutsch.lng into the shared languages folder as UTF-8 and returns its path; the
    ''' folder is created first because Dispose removes it when empty.
    ''' </summary>
    Private Shared Function Language(ByVal Lines As String) As String
        Directory.CreateDirectory(cLang.LanguagesFolder)
        File.WriteAllText(Path.Combine(cLang.LanguagesFolder, "Deutsch.lng"), Lines, Text.Encoding.UTF8)
        Return Path.Combine(cLang.LanguagesFolder, "Deutsch.lng")
    End Function

    ''' <summary>Removes the language files the tests made, and goes back to English.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' English is restored first so that a language chosen by one test does not reach the next
        ' through the shared cLang; only the two files these tests make are deleted.
        cLang.SetLanguage("English")
        For Each Made As String In {"Deutsch.lng", "Template.txt"}
            File.Delete(Path.Combine(cLang.LanguagesFolder, Made))
        Next
        ' The languages folder goes only when nothing is left in it.
        If Directory.Exists(cLang.LanguagesFolder) AndAlso Not Directory.EnumerateFileSystemEntries(cLang.LanguagesFolder).Any Then Directory.Delete(cLang.LanguagesFolder)
    End Sub

    Private Shared Function RunOnExit(ByVal Program As ProgramWindow) As String
        ' RunOnExit is a non-public instance field of frmMain, read by reflection; the asserts
        ' show it holds the path of the downloaded updater, or "" when nothing is set.
        Return CStr(GetType(yWriter6.frmMain).GetField("RunOnExit", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Program.Main))
    End Function

    <Fact>
    Public Sub TestErrorIsShownWithTheLogItIsWrittenTo()
        Using Program As New ProgramWindow()
            ' The item is shown only in the IDE; the test reaches it as its handler does.
            Program.Main.TriggerErrorToolStripMenuItem.PerformClick()
            Dim Log As String = Path.Combine(Program.DataPath, "Log.txt")
            ' Exactly one message is expected: the error text, then the method that raised it, ";
            ' " and the log path, so the user learns where the entry went.
            Dim Shown As String = Assert.Single(Program.Messages)
            Assert.Contains("Test Error", Shown)
            Assert.Contains("frmMain.TriggerErrorToolStripMenuItem_Click; " & Log, Shown)
            ' The log holds the same entry in the "message in Class.Method" form.
            Assert.Contains("Test Error in frmMain.TriggerErrorToolStripMenuItem_Click", File.ReadAllText(Log))
        End Using
    End Sub

    <Fact>
    Public Sub LanguageTemplateHoldsTheCaptionsOfEveryForm()
        Using Program As New ProgramWindow(MakeNovel())
            ' mnuLocalise's Enabled is read while the Tools drop-down is open, as a user would see
            ' it, and the drop-down is closed again before the click.
            Program.Main.mnuTools.ShowDropDown()
            Assert.True(Program.Main.mnuLocalise.Enabled)
            Program.Main.mnuTools.HideDropDown()
            ' A call whose result is discarded empties the list of what was handed to the shell,
            ' so the later call returns only what this click opened.
            ProgramWindow.ShellOpened()
            Program.Main.CreateTemplatetxtFileToolStripMenuItem.PerformClick()

            Dim Lines As String() = File.ReadAllLines(Path.Combine(cLang.LanguagesFolder, "Template.txt"))
            ' Each form's section marker must be present, including forms the main window only
            ' opens on demand.
            For Each Form As String In {"; frmMain", "; frmEditor", "; frmProjectSettings", "; frmWordTarget", "; frmDateTime"}
                Assert.Contains(Form, Lines)
            Next
            Assert.Contains("&Help=", Lines)
            Assert.Contains("Rewrite All Language Files=", Lines)
            ' Every caption line must be unique, so a text used on several forms appears only once
            ' in the whole template.
            Dim Texts As String() = Lines.Where(Function(l) Not l.StartsWith(";")).ToArray
            Assert.Equal(Texts.Distinct.Count, Texts.Length)
            ' After writing the template, the click hands the languages folder to the shell.
            Assert.Equal({cLang.LanguagesFolder}, ProgramWindow.ShellOpened())
        End Using
    End Sub

    <Fact>
    Public Sub RewrittenLanguageFileFollowsTheTemplateAndKeepsItsTranslations()
        ' The German file has one text that no form uses and one caption that the template holds.
        Dim German As String = Language("Retired text=Alter Text" & vbCrLf & "&Help=&Hilfe" & vbCrLf)
        Using Program As New ProgramWindow()
            ' The rewrite runs and the window is closed before the files are read.
            Program.Main.RewriteAllLanguageFilesToolStripMenuItem.PerformClick()
        End Using
        Dim Template As String() = File.ReadAllLines(Path.Combine(cLang.LanguagesFolder, "Template.txt"))
        Dim Lines As String() = File.ReadAllLines(German)
        ' The two extra lines are the "; Other texts" header and the retired entry.
        Assert.Equal(Template.Length + 2, Lines.Length)
        ' Every template line appears in the same order, with the one known caption filled in with
        ' its translation and all others left empty after "=".
        Assert.Equal(Template.Select(Function(l) If(l = "&Help=", "&Help=&Hilfe", l)), Lines.Take(Template.Length))
        Assert.Equal({"; Other texts", "Retired text=Alter Text"}, Lines.Skip(Template.Length))
    End Sub

    <Fact>
    Public Sub InterfaceFontIsAppliedTickedAndStored()
        Using Program As New ProgramWindow()
            Dim Items As List(Of ToolStripMenuItem) = Program.Main.mnuUIFont.DropDownItems.OfType(Of ToolStripMenuItem).ToList
            Dim DefaultName As String = cFormFont.DefaultUIFont.Name
            ' Font names in the menu must be distinct, so the ticked item identifies exactly one
            ' font.
            Assert.Equal(Items.Count, Items.Select(Function(i) i.Text).Distinct.Count)
            ' The first item stands for the default font and is passed over, and the choice must
            ' differ from the default name so that the change shows.
            Dim Chosen As ToolStripMenuItem = Items.Skip(1).First(Function(i) i.Text <> DefaultName)
            Chosen.PerformClick()
            Assert.Equal(Chosen.Text, Program.Main.Font.Name)
            Assert.Equal(Chosen.Text, Setting("FormFont"))
            ' Only the chosen item is ticked.
            Assert.Equal({Chosen}, Items.Where(Function(i) i.Checked))

            ' The first item brings back the default font, in the window and in the setting, and
            ' the tick moves back to it.
            Items(0).PerformClick()
            Assert.Equal(DefaultName, Program.Main.Font.Name)
            Assert.Equal(DefaultName, Setting("FormFont"))
            Assert.Equal({Items(0)}, Items.Where(Function(i) i.Checked))
        End Using
    End Sub

    <Fact>
    Public Sub InterfaceFontSizeTakesEightToSixteenOrTheDefault()
        Using Program As New ProgramWindow()
            For Each Typed As String In {"12", "17", "seven"}
                ' AnswerMessage matches the prompt by this fragment and types the input; "12" is
                ' accepted, while "17" is above 16 and "seven" is not a number, and both leave the
                ' size and the stored setting at 12.
                Program.AnswerMessage("Enter the font size (8-16", "OK", Input:=Typed)
                Program.Main.mnuUIFontSize.PerformClick()
                Assert.Equal(12, Program.Main.Font.Size)
                Assert.Equal("12", Setting("UIFontSize"))
            Next
            ' "-1" resets the size to the default font's size, stored as its text form.
            Program.AnswerMessage("Enter the font size (8-16", "OK", Input:="-1")
            Program.Main.mnuUIFontSize.PerformClick()
            Assert.Equal(cFormFont.DefaultUIFont.Size, Program.Main.Font.Size)
            Assert.Equal(CStr(cFormFont.DefaultUIFont.Size), Setting("UIFontSize"))
        End Using
    End Sub

    <Fact>
    Public Sub ChosenLanguageTranslatesTheOpenWindowsAndIsStored()
        Language("&Help=&Hilfe" & vbCrLf & "Status=Zustand" & vbCrLf)
        Using Program As New ProgramWindow(MakeNovel())
            Dim Menu As ToolStripMenuItem = Program.Main.mnuChooseLang
            ' The scene list is opened so that a second open window has to be translated too.
            Program.Main.mnuSceneList.PerformClick()
            ' Only the visible frmSceneList is taken, in case hidden instances are open.
            Dim SceneList As Form = Application.OpenForms.OfType(Of yWriter6.frmSceneList).Single(Function(f) f.Visible)
            ' English comes first, then one item per .lng file.
            Assert.Equal({"English", "Deutsch"}, Menu.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            Program.Main.mnuTools.ShowDropDown()
            Assert.True(Menu.Enabled)
            Program.Main.mnuTools.HideDropDown()

            ' Choosing Deutsch translates the main menu and the scene list's Status column, stores
            ' LangID and ticks only the chosen item.
            Menu.DropDownItems(1).PerformClick()
            Assert.Equal("&Hilfe", Program.Main.mnuHelp.Text)
            Assert.Contains("Zustand", ProgramWindow.AllControls(SceneList).OfType(Of ListView).Single.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
            Assert.Equal("Deutsch", Setting("LangID"))
            Assert.Equal({False, True}, Menu.DropDownItems.Cast(Of ToolStripMenuItem).Select(Function(i) i.Checked))
            ' The scene list is disposed here because the Using block owns only the program
            ' window.
            SceneList.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ReportWidthTakesSixHundredToEighteenHundred()
        Using Program As New ProgramWindow(MakeNovel())
            ' 1000 lies inside 600 to 1800 and is stored; 1801, one above the top, and Cancel both
            ' leave it at "1000".
            Program.AnswerMessage("report width in pixels", "OK", Input:="1000")
            Program.Main.SetReportWidthToolStripMenuItem.PerformClick()
            Assert.Equal("1000", Setting("ReportWidth"))
            Program.AnswerMessage("report width in pixels", "OK", Input:="1801")
            Program.Main.SetReportWidthToolStripMenuItem.PerformClick()
            Program.AnswerMessage("report width in pixels", "Cancel")
            Program.Main.SetReportWidthToolStripMenuItem.PerformClick()
            Assert.Equal("1000", Setting("ReportWidth"))
        End Using
    End Sub

    <Fact>
    Public Sub AboutBoxLinksToTheRegisterPage()
        Using Program As New ProgramWindow()
            ProgramWindow.ShellOpened()
            Program.Main.mnuAbout.PerformClick()
            Using About As Form = Application.OpenForms.OfType(Of Lorbeto.frmAbout).Single
                Dim Link As LinkLabel = ProgramWindow.AllControls(About).OfType(Of LinkLabel).Single
                Assert.Equal("Register yWriter6", Link.Text)
                ' LinkLabel has no public way to raise LinkClicked, so its protected OnLinkClicked
                ' is invoked by reflection with the label's first link.
                GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Link, {New LinkLabelLinkClickedEventArgs(Link.Links(0))})
                ' The link hands the register page address to the shell.
                Assert.Equal({"http://www.authorsite.example/yWriter6_Register.html"}, ProgramWindow.ShellOpened())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ManualsAreHandedToTheShellFromBesideTheProgram()
        ' No help file ships: the jobs hand on the files that the code names.
        Using Program As New ProgramWindow()
            ProgramWindow.ShellOpened()
            Program.Main.mnuManual.PerformClick()
            ' The English manual's path is built from the AppDomain base folder and the German
            ' one's from Application.StartupPath, both under "help".
            Assert.Equal({Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "help", "index.htm")}, ProgramWindow.ShellOpened())
            Program.Main.ManualGermanHTMLToolStripMenuItem.PerformClick()
            Assert.Equal({Path.Combine(Application.StartupPath, "help", "index_ger.htm")}, ProgramWindow.ShellOpened())
            ' Neither job shows a message, even though the files are not there.
            Assert.Empty(Program.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub WebLinksOpenTheirPagesInTheBrowser()
        Using Program As New ProgramWindow()
            Dim M As yWriter6.frmMain = Program.Main
            Dim Links As ToolStripItem() = {M.QuickstartGuidePDFToolStripMenuItem, M.mnuYWWebPage, M.YWriterWikiToolStripMenuItem, M.mnuGoogleGroup, M.mnuWritingArticles,
                M.RecommendedBooksOnWritingToolStripMenuItem, M.LikeYWriterOnFacebookToolStripMenuItem, M.IxvoVikOnTwitterToolStripMenuItem, M.YWriterAndroidComingSoonToolStripMenuItem}
            ProgramWindow.ShellOpened()
            For Each Link As ToolStripItem In Links
                Link.PerformClick()
            Next
            Dim Opened As String() = ProgramWindow.ShellOpened()
            ' The nine links open nine different addresses, all of them http; the articles link
            ' carries the application title as its query.
            Assert.Equal(Links.Length, Opened.Distinct.Count)
            Assert.All(Opened, Sub(u) Assert.StartsWith("http://", u))
            Assert.Contains("http://www.authorsite.example/Articles.html?" & Lorbeto.App.Title, Opened)
        End Using
    End Sub

    <Fact>
    Public Sub HelpMessagesTellTheShortcutsAndTopics()
        Using Program As New ProgramWindow()
            Dim M As yWriter6.frmMain = Program.Main
            For Each Item As ToolStripItem In {M.KeyboardShortcutsToolStripMenuItem, M.LaTeXHelpToolStripMenuItem, M.EbookHelpToolStripMenuItem, M.WhatIsThisMenuForToolStripMenuItem, M.HelpToolStripMenuItem}
                Item.PerformClick()
            Next
            ' The five items show seven messages between them, so some items show more than one.
            Assert.Equal(7, Program.Messages.Count)
            For Each Said As String In {"Ctrl+Shift+S - Save project", "'<TEX>' (uppercase)", "ignored by the LaTeX exporter", "'<html>' (lowercase)", "ignored by the ebook html exporter", "new yw6 format", "[CHID] and [SCID]"}
                Assert.Contains(Program.Messages, Function(s) s.Contains(Said))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EditorHelpMenuShowsTheManualTipsAndCodes()
        Using Program As New ProgramWindow(MakeNovel())
            ' The first chapter is selected and the window gets time to fill the scene list before
            ' the first scene is selected and focused for Edit Scene.
            Program.Main.ListChapters.Items(0).Selected = True
            ProgramWindow.Wait(200)
            Program.Main.ListScenes.Items(0).Selected = True
            Program.Main.ListScenes.FocusedItem = Program.Main.ListScenes.Items(0)
            Program.Main.mnuEditScene.PerformClick()
            ProgramWindow.Wait(500)
            ' The visible editor is picked, in case hidden instances are open.
            Dim Editor As yWriter6.frmEditor = Application.OpenForms.OfType(Of yWriter6.frmEditor).Single(Function(f) f.Visible)
            ' Finally closes and disposes the editor even when an assert fails, so it is not left
            ' open for the next test.
            Try
                ProgramWindow.ShellOpened()
                For Each Item As ToolStripItem In Editor.mnuHelp.DropDownItems
                    Item.PerformClick()
                Next
                Editor.mnuWritingTips.PerformClick()
                ' The writing tips open the manual's index page, and the help menu items show five
                ' messages.
                Assert.Equal({Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "help", "index.htm")}, ProgramWindow.ShellOpened())
                Assert.Equal(5, Program.Messages.Count)
                For Each Said As String In {"Enclose comments", "Ctrl-s - Save", "rate four aspects", "<RTFBRK>", "rewrite a short scene"}
                    Assert.Contains(Program.Messages, Function(m) m.Contains(Said))
                Next
            Finally
                Editor.Close()
                Editor.Dispose()
                ProgramWindow.Wait(200)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DialogHelpExplainsWordTargetAndLinksToLaTeXPage()
        Using Program As New ProgramWindow(MakeNovel())
            ProgramWindow.ShellOpened()
            ' Answer runs the handler when a form of that type opens; BeginInvoke defers the help
            ' click and Cancel until the dialog's own message loop runs.
            Program.Answer(Of yWriter6.frmWordTarget)(Sub(f) f.BeginInvoke(Sub()
                                                                               f.cmdHelp.PerformClick()
                                                                               ProgramWindow.Press(f, "Cancel")
                                                                           End Sub))
            Program.Main.mnuWordTarget.PerformClick()
            ' The help button shows exactly one message.
            Assert.Contains("NOT the finished word count", Assert.Single(Program.Messages))

            Program.Answer(Of yWriter6.frmProjectSettings)(Sub(f)
                                                                ' The LaTeX tab is selected through its parent
                                                                ' TabControl first, so the button's page is the one
                                                                ' shown when it is clicked.
                                                                CType(f.tabLatex.Parent, TabControl).SelectedTab = f.tabLatex
                                                                f.cmdLatex.PerformClick()
                                                                ProgramWindow.Press(f, "Cancel")
                                                            End Sub)
            Program.Main.mnuSettings.PerformClick()
            ' The LaTeX help opens exactly one address.
            Assert.Equal({"https://www.writer-help.example/faq/exporting"}, ProgramWindow.ShellOpened())
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationIsStoredButTheCheckStillRefuses()
        Using Program As New ProgramWindow(MakeNovel())
            ' Cancel runs first and stores nothing, so both settings read ""; OK then stores the
            ' name trimmed of its outer spaces and the serial as typed.
            For Each Button As String In {"Cancel", "OK"}
                Program.Answer(Of Lorbeto.frmReg)(Sub(f)
                                                      Dim Boxes As TextBox() = ProgramWindow.AllControls(f).OfType(Of TextBox).ToArray
                                                      Boxes(0).Text = " Ann Writer "
                                                      Boxes(1).Text = "ABCD-1234"
                                                      ProgramWindow.Press(f, Button)
                                                  End Sub)
                Program.Main.RegisterToolStripMenuItem.PerformClick()
                Assert.Equal(If(Button = "OK", "Ann Writer|ABCD-1234", "|"), Setting("RegName") & "|" & Setting("RegSer"))
                ' The window title keeps the unregistered mark in both cases.
                Assert.EndsWith("(Unregistered Version)", Program.Main.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckReportsTheNewVersionAndDownloadsTheUpdaterForTheExit()
        ' The server is started before the program, whose UpdateSite setting points at it.
        Using Server As New UpdateServer, Program As New ProgramWindow(MakeNovel(), "UpdateSite=" & Server.Base)
            Dim Reported As String = ""
            Program.Answer(Of Lorbeto.frmUpdater)(Sub(f)
                                                      ' The status text is taken while the updater dialog
                                                      ' is open, before Download is pressed.
                                                      Reported = Program.Main.tssStatus.Text
                                                      ProgramWindow.Press(f, "Download")
                                                  End Sub)
            Program.Main.mnuCheckVersion.PerformClick()
            Assert.Equal("yWriter6 99.0.0.0 is available. Click here for details.", Reported)
            Dim Updater As String = Path.Combine(Program.DataPath, "yWriter6Upd.exe")
            ' The downloaded updater must have the same content as the served file.
            Assert.Equal(File.ReadAllText(Path.Combine(Server.Folder, "yWriter6Upd.exe")), File.ReadAllText(Updater))
            Assert.Equal("The update will be installed when yWriter6 closes.", Program.Main.tssStatus.Text)
            ' The downloaded updater's path is kept in RunOnExit, to run when the main window
            ' closes.
            Assert.Equal(Updater, RunOnExit(Program))
        End Using
    End Sub

    <Fact>
    Public Sub BetaCheckReportsTheBetaAndDownloadsNothingWhenClosed()
        ' The site is given without its trailing slash, and the beta check still reaches the
        ' server.
        Using Server As New UpdateServer, Program As New ProgramWindow(MakeNovel(), "UpdateSite=" & Server.Base.TrimEnd("/"c))
            Program.Answer(Of Lorbeto.frmUpdater)(Sub(f)
                                                      Assert.Contains("99.1.0.0 is available", ProgramWindow.AllControls(f).OfType(Of Label).First.Text)
                                                      ProgramWindow.Press(f, "Close")
                                                  End Sub)
            Program.Main.CheckForBETAVersionToolStripMenuItem.PerformClick()
            Assert.Equal("yWriter6 99.1.0.0 is available. Click here for details.", Program.Main.tssStatus.Text)
            ' Closing the dialog downloads nothing and sets no program to run on exit.
            Assert.False(File.Exists(Path.Combine(Program.DataPath, "yWriter6BetaUpd.exe")))
            Assert.Equal("", RunOnExit(Program))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckWithoutAServerSaysSo()
        ' No server listens on the chosen port, so the request fails; no project is opened.
        Using Program As New ProgramWindow(Nothing, "UpdateSite=http://127.0.0.1:" & CommsTests.FreePort & "/")
            Dim Said As String = ""
            Program.Answer(Of Lorbeto.frmUpdater)(Sub(f)
                                                      Said = ProgramWindow.AllControls(f).OfType(Of Label).First.Text
                                                      ProgramWindow.Press(f, "Close")
                                                  End Sub)
            Program.Main.mnuCheckVersion.PerformClick()
            Assert.StartsWith("Unable to check for updates: ", Said)
            Assert.Equal("Unable to check for updates.", Program.Main.tssStatus.Text)
            ' UpdaterLastCheck stays empty after a failed check, so a failure is not recorded as a
            ' check.
            Assert.Equal("", Setting("UpdaterLastCheck"))
        End Using
    End Sub

    <Fact>
    Public Sub TimedCheckReportsANewVersionSilently()
        Using Server As New UpdateServer, Program As New ProgramWindow(Nothing, "UpdateSite=" & Server.Base)
            ' The update timer is running from start-up, even with no project open.
            Assert.True(Program.Main.TimerUpdate.Enabled)
            ' The interval is shortened so the first tick comes within the wait.
            Program.Main.TimerUpdate.Interval = 100
            ProgramWindow.Wait(1500)
            Assert.Equal("yWriter6 99.0.0.0 is available. Click here for details.", Program.Main.tssStatus.Text)
            ' The timed check turns its own timer off, puts the news in the status bar only, shows
            ' no message or updater window and downloads nothing.
            Assert.False(Program.Main.TimerUpdate.Enabled)
            Assert.Empty(Program.Messages)
            Assert.Empty(Application.OpenForms.OfType(Of Lorbeto.frmUpdater))
            Assert.False(File.Exists(Path.Combine(Program.DataPath, "yWriter6Upd.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub TimedCheckWaitsAWeekAndCanBeTurnedOff()
        Using Server As New UpdateServer, Program As New ProgramWindow(Nothing, "UpdateSite=" & Server.Base)
            Dim Status As String = Program.Main.tssStatus.Text
            ' Two cases that must both do nothing: automatic checks turned off with the last check
            ' eight days ago, and checks on with the last check six days ago, less than a week.
            For Each Settings As String() In {New String() {"True", CStr(Now.AddDays(-8))}, New String() {"False", CStr(Now.AddDays(-6))}}
                cSettings.sSet("UpdaterNoAutoCheck", Settings(0))
                cSettings.sSet("UpdaterLastCheck", Settings(1))
                Program.Main.TimerUpdate.Interval = 100
                Program.Main.TimerUpdate.Enabled = True
                ProgramWindow.Wait(800)
                ' Each tick still turns the timer off, and the status text and the last-check date
                ' stay as they were.
                Assert.False(Program.Main.TimerUpdate.Enabled)
                Assert.Equal(Status, Program.Main.tssStatus.Text)
                Assert.Equal(Settings(1), Setting("UpdaterLastCheck"))
            Next
        End Using
    End Sub
End Class

''' <summary>The update-server stand-in, served by its own script on a free port of 127.0.0.1.</summary>
Friend NotInheritable Class UpdateServer
    Implements IDisposable
    ''' <summary>
    ''' Starts at the test output folder; the constructor walks up through parent folders until one
    ''' holds stubs/update-server.
    ''' </summary>
    Public ReadOnly Folder As String = AppContext.BaseDirectory
    Public ReadOnly Base As String
    Private ReadOnly Server As Process

    Public Sub New()
        Do Until Directory.Exists(Path.Combine(Folder, "stubs", "update-server"))
            Folder = Path.GetDirectoryName(Folder)
        Loop
        Folder = Path.Combine(Folder, "stubs", "update-server")
        Dim Port As Integer = CommsTests.FreePort()
        Base = "http://127.0.0.1:" & Port & "/"
        ' Runs serve.sh under bash with the port as its argument, from the stub's folder; standard
        ' error is redirected.
        Server = Process.Start(New ProcessStartInfo("bash", "serve.sh " & Port) With {.WorkingDirectory = Folder, .UseShellExecute = False, .RedirectStandardError = True})
        ' Polls up to 100 times at 100 ms, about ten seconds, and stops at the first TCP
        ' connection that succeeds; that connection is closed at once.
        For i As Integer = 1 To 100
            Try
                Using New Net.Sockets.TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill ends the script process started by the constructor.
        Server.Kill()
    End Sub
End Class
