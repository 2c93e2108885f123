' Recounts, for each item, how many used scenes in used chapters list it.
Option Explicit On
Imports yW5Lib
Imports SJVars

Module modScenesPerItem

	Public Sub UpdateScenesPerItem(cProject As clsProject)

		On Error GoTo FuncFailed

			cSubs.BusyMouse()

			' Zeroed first so each call gives a fresh total.
			For Each itm As clsItem In cProject.Items
				itm.SceneCount = 0
			Next

			For Each scn As clsScene In cProject.Scenes
				If scn.Unused = False Then 'ignore unused scenes
					If cProject.ChapterByID(scn.BelongsToChID).Unused = False Then 'ignore unused chapters
						For j As Integer = 1 To scn.ItemCount()
							Dim t As Integer = scn.ItemIDByIndex(j)
							cProject.ItemByID(t).SceneCount += 1
						Next
					End If
				End If
			Next
		Exit Sub

FuncFailed:
		cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
		' Continues after the failing statement, so one bad lookup does not end the count.
		Resume Next
	End Sub
End Module
