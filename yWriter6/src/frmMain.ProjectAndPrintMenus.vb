' Runs the main form's menu commands for switching the interface language, loading, creating,
' saving and renumbering projects, flagging chapters and scenes, and printing project reports.
' Most handlers wrap their work in Try/Catch and pass any exception to cLog.AddAction along with
' the current method, so a failed command is logged instead of being raised. Commands that replace
' the open project first call SaveAndContinue, and continue only when it returns True. Handlers
' that act on a selection read each selected ListChapters or ListScenes item's Tag as the chapter
' or scene ID. Print commands create a printer object, attach PrintProgress to its PrintProgress
' event for the length of the print call, and then detach it.
Imports System.IO
Imports SpellChecker.Net.Search
Imports SpellChecker.Net.Search.Interfaces
Imports SpellChecker.Net.Spelling
Imports SpellChecker.Net.Spelling.Interfaces
Imports TaldeFen
Imports SJSpeech
Imports BelroZa.XMLClasses
Imports yW5Lib
Imports SpellChecker.Net
Imports Lorbeto
Imports SJSpell
Imports WelvoTix
Imports SJVars.clsShared

Partial Friend Class frmMain
	Inherits Form

#Region "Private Member Variables"

#End Region

#Region "Language Handlers"

	''' <summary>
	''' This handler has no Handles clause, so it must be attached to each language menu item
	''' elsewhere, and each item's Tag must convert to the integer language ID.
	''' </summary>
	Public Sub mnuLanguage_Click(eventSender As Object, eventArgs As EventArgs)
		Try
            cSubs.BusyMouse()

            Dim intForm As Integer

            Dim lngLangID As Integer
            lngLangID = CType(eventSender, ToolStripMenuItem).Tag

            ' The language is changed before any form is translated, so TranslateForm works with
            ' the newly chosen language.
            cLang.SetLanguage(lngLangID)

            ' Loops by index over every open form, not just this one, so dialogs and windows that
            ' are already showing switch language as well.
            For intForm = 0 To My.Application.OpenForms.Count - 1
                cLang.TranslateForm(My.Application.OpenForms(intForm))
            Next intForm

            TickLangMenu(lngLangID)

            cSubs.NormalMouse()

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub


	''' <summary>
	''' Unchecks every entry in mnuChooseLang and checks the one whose Tag equals Index. It stores
	''' that entry's visible Text, not the numeric ID, under the LangID setting; if no Tag matches,
	''' every entry ends up unchecked and the setting is not written.
	''' </summary>
	Private Sub TickLangMenu(Index As Integer)
		Dim mnu As ToolStripMenuItem

		Try
			For Each mnu In mnuChooseLang.DropDownItems
				mnu.Checked = False
				If CType(mnu.Tag, Integer) = Index Then
					mnu.Checked = True
					cSettings.sSet("LangID", mnu.Text)
				End If
			Next mnu

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

#End Region

#Region "Code for Menu Controls"
	''' <summary>
	''' Keeps a single scene list window: it is built once from the current project, and later
	''' clicks refresh it with FillList instead of creating another form.
	''' </summary>
	Public Sub mnuSceneList_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuSceneList.Click
		Try
			If ExternalSceneList Is Nothing Then
				ExternalSceneList = New frmSceneList(cProject)
			Else
				ExternalSceneList.FillList()
			End If

			' A hidden window is shown and DoEvents gives it a chance to paint; a window that is
			' already visible is only raised.
			If Not ExternalSceneList.Visible Then
				ExternalSceneList.Show()
                cDelay.DoEvents()
			Else
				ExternalSceneList.BringToFront()
			End If

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Public Sub mnuLoadProj_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuLoadProj.Click
		Try
			Dim LoadFile As String

			' The prompt tells the user the current project will be saved first, and nothing below
			' runs unless SaveAndContinue returns True.
			If SaveAndContinue("Are you sure you want to load a different project? (If you proceed, your current project will be saved first.)") Then

				' The file dialog opens in the documents folder and accepts .yw5, .ywc5 and .yw6
				' files.
				LoadFile = cFileSel.GetFile(cSpecialFolders.MyDocsFolder, "My Project.yw5", "Select a yWriter project file", "*.yw5;*.ywc5;*.yw6")
				' An empty result means no file was chosen, so loading is skipped, but
				' UpdateRecent still runs afterwards.
				If LoadFile <> "" Then LoadProject(LoadFile, True)

				UpdateRecent()
			End If

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub
	Public Sub mnuManual_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuManual.Click
		Try

            cHelp.ShowHelp()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	''' <summary>
	''' Shared by the main menu and the chapter context menu. It toggles each selected chapter's
	''' Unused flag and then copies the chapter's new value onto every one of its scenes, so a
	''' chapter whose scenes were mixed ends up uniform. For example, a used chapter with one unused
	''' scene and one used scene becomes unused with both scenes unused.
	''' </summary>
	Public Sub mnuMarkChaptersUnused_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuMarkChaptersUnused.Click, ctxChapToggleUsed.Click
		Try
			Dim ch As clsChapter
			Dim sc As clsScene

			Dim lngID As Integer
			Dim itm As ListViewItem
			Dim Index As Integer

			For Each itm In ListChapters.SelectedItems
				lngID = itm.Tag
				ch = cProject.ChapterByID(lngID)

				ch.Unused = Not ch.Unused
				' Scenes are looked up by chapter ID and their 1-based position in the chapter,
				' from 1 to SceneCount. Each scene is saved before its chapter is saved.
				For Index = 1 To ch.SceneCount
					sc = cProject.SceneByChID(lngID, Index)
					sc.Unused = ch.Unused
					sc.Save()
				Next Index

				ch.Save()
			Next itm

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	''' <summary>
	''' Marks the selected chapter as the end of the beginning section. A chapter ID of zero or
	''' below means there is no usable selection, so nothing is changed; DisplayProject then redraws
	''' the view with the new mark.
	''' </summary>
	Public Sub mnuMarkEndBeginning_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuMarkEndBeginning.Click, ctxChapMarkMiddle.Click
		Try
			Dim lngChapterID As Integer

			lngChapterID = SelectedChapterID()
			If lngChapterID <= 0 Then Exit Sub

			cProject.EndBeginningChID = lngChapterID

			DisplayProject()

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	''' <summary>
	''' Same pattern as the beginning marker, but it sets EndMiddleChID. It is wired to
	''' ctxChapMarkEnd as well as the menu item.
	''' </summary>
	Public Sub mnuMarkEndMiddle_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuMarkEndMiddle.Click, ctxChapMarkEnd.Click
		Try
			Dim lngChapterID As Integer

			lngChapterID = SelectedChapterID()
			If lngChapterID <= 0 Then Exit Sub

			cProject.EndMiddleChID = lngChapterID

			DisplayProject()

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	''' <summary>
	''' The entry check looks only at mvarSelectedSceneID. After that, each selected scene's Unused
	''' flag is flipped on its own, so a mixed selection swaps states: a used scene and an unused
	''' scene become unused and used.
	''' </summary>
	Public Sub mnuMarkScenesUnused_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuUsedUnused.Click
		Try
			Dim lngSceneID As Integer
			Dim itm As ListViewItem

			lngSceneID = mvarSelectedSceneID
			If lngSceneID = 0 Then Exit Sub

			For Each itm In ListScenes.SelectedItems
				lngSceneID = itm.Tag
				cProject.SceneByID(lngSceneID).Unused = Not cProject.SceneByID(lngSceneID).Unused
				cProject.SceneByID(lngSceneID).Save()
			Next itm

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

    Public Sub mnuNewProj_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuNewProj.Click
        NewProj(False)
    End Sub

    ''' <summary>
    ''' Errors are handled with On Error; after logging, Resume Next continues at the statement
    ''' after the one that failed. The menu handler always passes False for V6File.
    ''' </summary>
    Private Sub NewProj(V6File As Boolean)
        On Error GoTo L0

        If SaveAndContinue("Are you sure you want to create a new project? (If you proceed, your current project will be saved first.)") Then
            cProject.CreateEmptyProject(V6File)
            DisplayProject()
        End If

        Exit Sub
L0:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' The progress handler is attached before the print call so that progress raised during
    ''' printing reaches PrintProgress, and it is removed once the call returns.
    ''' </summary>
    Public Sub mnuPrintChar_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintChar.Click
		Dim cPrint As clsPrintCharList

		Try
			cPrint = New clsPrintCharList()
			AddHandler cPrint.PrintProgress, AddressOf PrintProgress
			cPrint.PrintCharList(cProject)
			RemoveHandler cPrint.PrintProgress, AddressOf PrintProgress

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Public Sub mnuPrintItemList_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintItemList.Click
		Dim cPrint As clsPrintItemList

		Try
			cPrint = New clsPrintItemList()
			AddHandler cPrint.PrintProgress, AddressOf PrintProgress
			cPrint.PrintItemList(cProject)
			RemoveHandler cPrint.PrintProgress, AddressOf PrintProgress

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Public Sub mnuPrintLocationList_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintLocationList.Click
		Dim cPrint As clsPrintLocationList

		Try
            cPrint = New clsPrintLocationList()
            AddHandler cPrint.PrintProgress, AddressOf PrintProgress
            cPrint.PrintLocationList(cProject)
            RemoveHandler cPrint.PrintProgress, AddressOf PrintProgress

        Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	''' <summary>
	''' Every selected scene's ID is queued with AddID first. PrintScenes runs only when at least
	''' one scene is selected, and its second argument is passed as False.
	''' </summary>
	Public Sub mnuPrintScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintScene.Click
		Dim lngSceneID As Integer
		Dim cPrint As clsPrintScene
		Dim itm As ListViewItem

		Try
            cPrint = New clsPrintScene()
            AddHandler cPrint.PrintProgress, AddressOf PrintProgress
            For Each itm In ListScenes.SelectedItems
                lngSceneID = itm.Tag
                cPrint.AddID(lngSceneID)
            Next itm

            If ListScenes.SelectedItems.Count > 0 Then
                cPrint.PrintScenes(cProject, False)
            End If

            RemoveHandler cPrint.PrintProgress, AddressOf PrintProgress

        Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Public Sub mnuPrintSummary_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintSummary.Click
		Dim cPrint As clsPrintSummary

		Try
			cPrint = New clsPrintSummary()
			AddHandler cPrint.PrintProgress, AddressOf PrintProgress
			cPrint.PrintSummary(cProject)
			RemoveHandler cPrint.PrintProgress, AddressOf PrintProgress

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	''' <summary>
	''' One handler serves all five status menu items; each item's Tag holds the status value that
	''' PrintWorkSchedule receives.
	''' </summary>
	Public Sub mnuPrintOnStatus_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintOnStatus0.Click, mnuPrintOnStatus1.Click, mnuPrintOnStatus2.Click, mnuPrintOnStatus3.Click, mnuPrintOnStatus4.Click
		Dim intStatus As Integer

		Dim cPrint As clsPrintWorkSchedule

		Try
            intStatus = CType(eventSender, ToolStripMenuItem).Tag

            cPrint = New clsPrintWorkSchedule()
            AddHandler cPrint.PrintProgress, AddressOf PrintProgress
            cPrint.PrintWorkSchedule(cProject, intStatus)
            RemoveHandler cPrint.PrintProgress, AddressOf PrintProgress

        Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	''' <summary>
	''' This print command attaches no progress handler and passes only the project to
	''' PrintSynopsis.
	''' </summary>
	Public Sub mnuPrintSynopsis_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintSynopsis.Click
		Dim cPrint As clsPrintBriefSynopsis
        cPrint = New clsPrintBriefSynopsis()
        cPrint.PrintSynopsis(cProject)
	End Sub

	''' <summary>
	''' Runs the project wizard, and writes the logged actions out both before and after, so the
	''' wizard's log events are flushed together. The old project is closed with CloseProject before
	''' the new file path is even built.
	''' </summary>
	Public Sub mnuProjectGen_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuProjectGen.Click
		Dim wizProject As frmProjectWizard

		Dim strPath As String

		Try
			cLog.WriteActionsToLog()

			If SaveAndContinue("Are you sure you want to create a new project? (If you proceed, your current project will be saved first.)") Then

				cLog.LogEvent("Running New Project Wizard", False)

				wizProject = New frmProjectWizard()

				wizProject.ShowDialog()
				If wizProject.Cancelled = False Then
					cLog.LogEvent("Project wizard completed", False)

					If CloseProject() Then
						cLog.LogEvent("Project closed", False)

						' The file name is the wizard's title passed through cFile.CleanString,
						' followed by an extension chosen by the format option. For example, the
						' title Novel in folder D:\Books with the yw6 option becomes
						' D:\Books\Novel.yw6, if CleanString leaves the title as it is.
						strPath = wizProject.txtProjTitle.Text

						cFile.CleanString(strPath)
						If wizProject.optyw5.Checked Then
							strPath = strPath & ".yw5"
						Else
							strPath = strPath & ".yw6"
						End If
						strPath = IO.Path.Combine(wizProject.txtProjectpath.Text, strPath)

						cLog.LogEvent("Attempting to create project " & strPath, False)

						' Checks the target folder for the patterns *.yw5 and *.yw6, and refuses
						' to create the project when either is reported present.
						If cFile.FileExists(IO.Path.Combine(cFile.PathOnly(strPath), "*.yw5")) Or cFile.FileExists(IO.Path.Combine(cFile.PathOnly(strPath), "*.yw6")) Then
							cLog.LogEvent("User tried to re-use an existing project folder. New Project Wizard cancelled.", False)
							cLang.TransMsgBox("You can't create a project in that folder - there's already one there. Please try again.")
						Else
							' The author, title, path and format flag are copied onto cProject
							' before SaveProject writes the new project. The starting hint is
							' shown only if that save succeeds.
							cProject.AuthorName = wizProject.txtAuthor.Text
							cProject.Title = wizProject.txtProjTitle.Text
							cProject.FileWithPath = strPath

							If wizProject.optyw6.Checked Then cProject.V6File = True Else cProject.V6File = False

							If SaveProject(True) Then
								cLog.LogEvent("Saved new project " & strPath, False)
								cLang.TransMsgBox("Hint: start by adding one or more chapters, then add one or more scenes.")
							Else
								cLog.LogEvent("Error trying to save new project " & strPath, False)
							End If
						End If
					End If

				Else
					cLog.LogEvent("Project wizard cancelled", False)
				End If
				' Mono finalizes an undisposed dialog off the UI thread, where its Dispose fails.
				wizProject.Dispose()
			End If

            cLog.WriteActionsToLog()

        Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub


	''' <summary>
	''' Has no Handles clause; each recent-file menu item carries the project's file path in its
	''' Tag. Unlike mnuLoadProj_Click, it does not call UpdateRecent afterwards.
	''' </summary>
	Public Sub mnuRecent_Click(eventSender As Object, eventArgs As EventArgs)
        Dim strFile As String

        Try
            If SaveAndContinue("Are you sure you want to load a different project? (If you proceed, your current project will be saved first.)") Then
                strFile = CType(eventSender, ToolStripMenuItem).Tag
                LoadProject(strFile, True)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub mnuSaveSynopsis_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuSaveSynopsis.Click
        SaveSynopsis(cProject)
    End Sub

    ''' <summary>
    ''' ClearIDs empties the queue before the selected chapter IDs are added. The user is asked
    ''' whether to print scene text only, and only when at least one chapter is selected.
    ''' </summary>
    Public Sub mnuPrintSelectedChapters_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintSelectedChapters.Click
        Dim cChapterPrint As clsPrintChapter
        Dim Item As ListViewItem
        Dim lngChID As Integer
        Dim AskTextOnly As Boolean

        Try
            cChapterPrint = New clsPrintChapter()
            AddHandler cChapterPrint.PrintProgress, AddressOf PrintProgress
            cChapterPrint.ClearIDs()

            For Each Item In ListChapters.SelectedItems
                lngChID = Item.Tag
                cChapterPrint.AddID(lngChID)
            Next Item

            If ListChapters.SelectedItems.Count > 0 Then
                AskTextOnly = modPrinterSubs.AskIfSceneTextOnly()
                cChapterPrint.PrintChapters(cProject, AskTextOnly, "", -1)
            End If

            RemoveHandler cChapterPrint.PrintProgress, AddressOf PrintProgress

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub mnuPrintProject_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintProject.Click
		Dim cPrint As clsPrintProject

		Try
			' RegularDoEvents runs before the printer object is created.
			cDelay.RegularDoEvents()
			cPrint = New clsPrintProject()
			AddHandler cPrint.PrintProgress, AddressOf PrintProgress
			cPrint.PrintProject(cProject)
			RemoveHandler cPrint.PrintProgress, AddressOf PrintProgress

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Public Sub mnuPrintSceneCards_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintSceneCards.Click
		Dim cCardPrint As clsPrintSceneIndexCards

		Try
            cCardPrint = New clsPrintSceneIndexCards()
            AddHandler cCardPrint.PrintProgress, AddressOf PrintProgress
            cCardPrint.PrintIndexCards(cProject, False)
            RemoveHandler cCardPrint.PrintProgress, AddressOf PrintProgress
            ' Clears the status-strip progress text after printing, so the last progress message
            ' does not stay on screen.
            Me.tssPrintProgress.Text = ""


        Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Public Sub mnuRemoveChapter_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuRemoveChapter.Click
		RemoveSelectedChapters()
	End Sub
	''' <summary>
	''' Removes every selected chapter and its scenes after a Yes/No confirmation, and continues
	''' unless the answer is No. The project is then saved once, after all removals.
	''' </summary>
	Private Sub RemoveSelectedChapters()
		Dim lngChID As Integer
		Dim Index As Integer
		Dim lngSceneID As Integer

		Dim itm As ListViewItem

		Try
			lngChID = SelectedChapterID()

			If lngChID <= 0 Then Exit Sub

            If cLang.TransMsgBox("This will remove the selected chapter(s) and their scenes from your project. Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            For Each itm In ListChapters.SelectedItems
                lngChID = itm.Tag

                ' Scenes are visited from the last position down to 1. If removing a scene shifts
                ' the ones after it down, counting down keeps the remaining positions valid; for
                ' three scenes the order is 3, 2, 1.
                For Index = cProject.ChapterByID(lngChID).SceneCount To 1 Step -1
                    lngSceneID = cProject.ChapterByID(lngChID).SceneIDByIndex(Index)
                    If lngSceneID > 0 Then
                        ' The With block holds the scene fetched before the removals, so its
                        ' RTFFilename can still be logged while the scene is taken out of the
                        ' chapter and then out of the project.
                        With cProject.SceneByID(lngSceneID)
                            cProject.ChapterByID(lngChID).RemoveSceneByID(lngSceneID)
                            cLog.AddAction("Removed scene " & .RTFFilename)
                            cProject.RemoveSceneByID(lngSceneID)
                        End With
                    End If
                Next Index

                ' The chapter's title is logged before RemoveChapterANDScenesByID drops the
                ' chapter from the project.
                With cProject.ChapterByID(lngChID)
                    cLog.AddAction("Removed chapter " & .Title)
                    cProject.RemoveChapterANDScenesByID(lngChID)
                End With
            Next itm

			SaveProject(True)

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try

	End Sub

    ''' <summary>
    ''' In the order of cProject.Chapters, renames every chapter whose title contains the translated
    ''' word for Chapter or the English word chapter, ignoring case, to that translated word plus a
    ''' running number. Chapters without the word are left alone and do not use up a number. For
    ''' example, Chapter 5, Prologue and chapter two become Chapter 1, Prologue and Chapter 2 in
    ''' English.
    ''' </summary>
    Public Sub mnuRenumber_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuRenumber.Click
        On Error GoTo L0

        Dim Index As Integer = 1
        Dim ch As clsChapter

        Dim strChapterName As String = cLang.GetTranslation("Chapter")
        For Each ch In cProject.Chapters
            If (InStr(1, ch.Title.ToLower, strChapterName.ToLower, CompareMethod.Text) <> 0) Or _
                (InStr(1, ch.Title.ToLower, "chapter", CompareMethod.Text) <> 0) Then
                ch.Title = strChapterName & " " & Format(Index)
                ch.Save()
                Index = Index + 1
            End If
        Next ch

        SaveProject(False)

        Exit Sub
' After an error is logged, Resume Next moves on to the following statement, so the remaining
' chapters are still processed.
L0:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub mnuSaveAs_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuSaveAs.Click

    End Sub

	Public Sub mnuSaveProj_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuSaveProj.Click
		SaveProject(True)
	End Sub

	''' <summary>
	''' Exits when the project has no file path. Otherwise it points FileWithPath at the export
	''' folder for a moment, writes the compacted single file there, and then puts the original path
	''' back. For example, D:\Books\Novel.yw6 is written to the export folder as Novel.ywc5.
	''' </summary>
	Public Sub mnuSaveToSingleFile_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuSaveToSingleFile.Click
		Dim strSingleFile As String

		Try
            strSingleFile = cProject.FileWithPath
            If strSingleFile = "" Then Exit Sub

            cProject.FileWithPath = IO.Path.Combine(cProject.ExportFolder(), cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath) & ".ywc5"))
            cFile.MkMissingDir(cProject.ExportFolder)

            If cProject.FullSaveYWCompacted5() Then cLang.TransMsgBox("File saved to @1@", MsgBoxStyle.OkOnly, "", cProject.FileWithPath)

            cProject.FileWithPath = strSingleFile

        Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
			' Puts the original path back after a failure, so the project does not stay pointed at
			' the export copy.
			If strSingleFile <> "" Then cProject.FileWithPath = strSingleFile
		End Try
	End Sub

	Public Sub mnuScenesPerCharacter_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuScenesPerCharacter.Click
		modScenesPerChar.ShowScenesPerChar(cProject)
	End Sub

	''' <summary>
	''' Does nothing when EditorWindowsOpenWarning returns True. The font size is parsed from the
	''' size combo's text with CSng.
	''' </summary>
	Public Sub mnuSetAllSceneFont_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuSetAllSceneFont.Click
		Dim strFontName As String
		Dim sngFontSize As Single

		Try
            If EditorWindowsOpenWarning() Then Exit Sub

            Fonts.ShowDialog()
            If Fonts.Saved Then
                strFontName = Fonts.cmbFont.Text
                sngFontSize = CSng(Fonts.cmbFontSize.Text)

                ' After the font is applied to every scene, txtBody shows the new font too: all of
                ' its text is selected while the font is set, and the selection is then collapsed
                ' to the start.
                SetFontAcrossAllScenes(strFontName, sngFontSize)
                txtBody.SelectAll()
                txtBody.Font = New Drawing.Font(strFontName, sngFontSize)
                txtBody.Select(0, 0)
            End If

        Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Public Sub mnuWordsPerCharacter_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuWordsPerCharacter.Click
		modWordsPerChar.ShowWordsPerChar(cProject)
	End Sub

    ''' <summary>
    ''' The project is saved and the window caption refreshed only when the settings dialog returns
    ''' OK. The main form is brought to the front whatever the result.
    ''' </summary>
    Public Sub mnuSettings_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuSettings.Click
		Dim dlgSettings As frmProjectSettings
		Try
			dlgSettings = New frmProjectSettings(cProject)
			If dlgSettings.ShowDialog() = Windows.Forms.DialogResult.OK Then
				SaveProject(False)
				UpdateWindowTitle()
			End If

			Me.BringToFront()

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	''' <summary>
	''' Opens the editor settings dialog modally and does nothing with its result.
	''' </summary>
	Public Sub mnuSetupAutobackup_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuSetupAutobackup.Click
        Dim frmNewSettings As New frmEditorSettings
        frmNewSettings.ShowDialog()

	End Sub

	''' <summary>
	''' Has no Handles clause; the clicked item's Tag is the new status. Scenes that Locked reports
	''' are skipped. For the others, the status is set and column 3 of the list row shows the
	''' translated entry from StatusNames at that status.
	''' </summary>
	Public Sub mnuStatus_Click(eventSender As Object, eventArgs As EventArgs)
		Dim intNewStatus As Integer
		Dim lngSceneID As Integer
		Dim bolSomethingSkipped As Boolean
		Dim lvw As ListViewItem

		Try
			intNewStatus = CType(eventSender, ToolStripMenuItem).Tag

			For Each lvw In ListScenes.SelectedItems
				lngSceneID = lvw.Tag
				If Locked(lngSceneID) Then
					bolSomethingSkipped = True
				Else
					cProject.SceneByID(lngSceneID).Status = intNewStatus
					lvw.SubItems(3).Text = cLang.GetTranslation(StatusNames(intNewStatus))
				End If
			Next lvw

			' Shows a single message after the loop, however many scenes were skipped.
			If bolSomethingSkipped Then cLang.TransMsgBox("One or more scenes could not be updated, since they're being edited")

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

    ''' <summary>
    ''' Reuses one storyboard window and creates it only if none exists yet.
    ''' </summary>
    Public Sub mnuStoryboard_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuStoryboard.Click
        Try

            If Storyboard Is Nothing Then
                Storyboard = New frmStoryBoard(cProject)
            End If

            Storyboard.Show()
            Exit Sub

        Catch exUnableToShow As Exception
            cLog.AddAction(exUnableToShow, System.Reflection.MethodBase.GetCurrentMethod())

            Try
                Storyboard = New frmStoryBoard(cProject)
                Storyboard.Show()
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try

        End Try
    End Sub

#End Region


End Class
