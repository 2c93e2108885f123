Option Explicit On
Imports yW5Lib
Imports SJVars

Module modWordsPerChar

	''' <summary>
	''' List characters and the number of words in which the characters are viewpoint.  Used scenes.
	''' </summary>
	''' <param name="cProject"></param>
	''' <remarks></remarks>
	Public Sub ShowWordsPerChar(cProject As clsProject)

		On Error GoTo FuncFailed

			Dim Pct As String
			Dim OutStr As String = ""
			' Every percentage divides by this total. Reading it before the recount leaves the
			' denominator unaffected by UpdateWordsPerChar.
			Dim WordTotal As Integer = cProject.Wordcount

			'Quick check to see if any words - if none then everything marked unused.
			If WordTotal = 0 Then
				cLang.TransMsgBox("There aren't any words in this project")
				Exit Sub
			End If
			'as scenes might be marked unused we need to reload everything to ensure correct values retrieved
			UpdateWordsPerChar(cProject)

			For Each Character As clsCharacter In cProject.Chars
				If Character.WordCount = 0 Then
					Pct = "(0.00%)"
				Else
					' For example, 2500 viewpoint words of 10000 gives "(25.00%)".
					Pct = Format(Character.WordCount / WordTotal, "(0.00%)")
				End If
				OutStr &= Character.Title & ": " & Character.WordCount & " " & Pct & vbCrLf
			Next

			If OutStr = "" Then
				cLang.TransMsgBox("No characters")
				Exit Sub
			End If

			cLang.TransMsgBox("@1@(Does not include unused scenes or scenes within unused chapters)",
							  MsgBoxStyle.OkOnly, "", New String() {OutStr & vbCrLf})

		Exit Sub

FuncFailed:
		cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
		Resume Next
	End Sub

	''' <summary>
	''' Rebuilds WordCount from scratch so that stale values from scenes since marked unused are
	''' dropped.
	''' </summary>
	Public Sub UpdateWordsPerChar(cProject As clsProject)

		On Error GoTo FuncFailed

			cSubs.BusyMouse()

		Dim Character As clsCharacter


		For Each Character In cProject.Chars
			Character.WordCount = 0
		Next

		For Each Chapter As clsChapter In cProject.Chapters
			If Chapter.Unused = False And Chapter.Type = ChapterTypes.ChapterNormal Then 'ignore unused chapters and any info chapters
				For j As Integer = 1 To Chapter.SceneCount
					Dim scn As clsScene = cProject.SceneByID(Chapter.SceneIDByIndex(j))
					If scn.Unused = False Then 'ignore unused scenes
						' All of a scene's words go to its viewpoint character. Other characters
						' in the scene get none.
						Character = cProject.CharByID(scn.ViewPointID)
						Character.WordCount += scn.Wordcount
					End If
				Next
			End If
		Next
		' Still reached after a logged error, because Resume Next continues to this point.
		cSubs.NormalMouse()

		Exit Sub

FuncFailed:
		cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
		Resume Next
	End Sub

End Module
