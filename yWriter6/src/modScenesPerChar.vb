' Counts, per character, viewpoint scenes and scenes they appear in, and shows each character's
' viewpoint share of used scenes. The report refreshes the counts before reading them.
Option Explicit On
Imports yW5Lib
Imports SJVars

Module modScenesPerChar

	''' <summary>
	''' List characters and the number of scenes they are involved in. Used scenes.
	''' </summary>
	''' <param name="cProject"></param>
	''' <remarks></remarks>
	Public Sub ShowScenesPerChar(cProject As clsProject)

		On Error GoTo FuncFailed

			Dim Pct As String
			Dim OutStr As String = ""
			' Read before the refresh; zero used scenes ends the report here, which also avoids
			' dividing by zero below.
			Dim SceneCount As Integer = cProject.UsedSceneCount

			UpdateScenesPerChar(cProject)
			If SceneCount = 0 Then
				cLang.TransMsgBox("All scenes in this project have been marked unused")
				Exit Sub
			End If
			cSubs.BusyMouse()

			For Each Character As clsCharacter In cProject.Chars
				If Character.VPSceneCount = 0 Then
					Pct = "(0.00%)"
				Else
					' Format scales by 100 for the % sign: 3 viewpoint scenes of 12 used gives
					' 0.25, shown as (25.00%).
					Pct = Format(Character.VPSceneCount / SceneCount, "(0.00%)")
				End If
				OutStr &= Character.Title & ": " & Character.VPSceneCount & " " & Pct & vbCrLf
			Next

			' Every character adds a line, so this is empty only when the project has no
			' characters.
			If OutStr = "" Then
				cLang.TransMsgBox("No characters in project")
				Exit Sub
			End If

			cLang.TransMsgBox("@1@(Does not include unused scenes or scenes within unused chapters)",
				MsgBoxStyle.OkOnly, "", New String() {OutStr & vbCrLf})

		Exit Sub

FuncFailed:
		cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
		Resume Next
	End Sub

	Public Sub UpdateScenesPerChar(cProject As clsProject)

		On Error GoTo FuncFailed

			Dim ViewP As Integer
			Dim CharID As Integer

			cSubs.BusyMouse()

			'Need to work on used scenes only
			'Reset values first [25/3/25]
			For Each Character As clsCharacter In cProject.Chars
				Character.VPSceneCount = 0
				Character.VPSceneCountUnused = 0
				Character.SceneCount = 0
			Next

			For Each scn As clsScene In cProject.Scenes

				' A scene is used only if neither it nor its chapter is marked unused.
				Dim resultIsUsed = False
				If scn.Unused = False Then 'ignore unused scenes
					Dim ch As clsChapter = cProject.ChapterByID(scn.BelongsToChID)
					If ch.Unused = False Then 'ignore unused chapters
						resultIsUsed = True
					End If
				End If

				' The viewpoint is counted in every scene, into VPSceneCount or
				' VPSceneCountUnused.
				ViewP = scn.ViewPointID
				If resultIsUsed = True Then
					cProject.CharByID(ViewP).VPSceneCount += 1
				Else
					cProject.CharByID(ViewP).VPSceneCountUnused += 1
				End If
				' Starts at index 2, so SceneCount leaves out the first listed character and
				' counts only used scenes.
				For j As Integer = 2 To scn.CharCount()

					CharID = scn.CharIDByIndex(j)
					If resultIsUsed = True Then
						cProject.CharByID(CharID).SceneCount += 1
					End If
				Next
			Next

		Exit Sub

FuncFailed:
		cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
		Resume Next
	End Sub
End Module
