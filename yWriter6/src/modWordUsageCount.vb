' Gathers word counts from the plain text of every used scene in the chapters from
' AllChaptersUsedNoInfoType and shows them in frmWordCount.
Option Explicit On
Imports SJVars
Imports yW5Lib
Imports Lorbeto


Module modWordUsageCount

	Public Sub ShowWordUsageCount(cProject As clsProject)

		Dim hs As New Microsoft.VisualBasic.Collection
		Dim j As Integer

		cSubs.BusyMouse()

		Try
			For Each Chapter As clsChapter In cProject.AllChaptersUsedNoInfoType
				For j = 1 To Chapter.SceneCount
					Dim scn As clsScene = cProject.SceneByID(Chapter.SceneIDByIndex(j))
					If scn.Unused = False Then
						' Feeds this scene's plain text into hs, which gathers results across all
						' scenes for the form.
						BreakAndHash(hs, scn.ConvertedToPlainText)
						cDelay.RegularDoEvents()
					End If
				Next
			Next

			cDelay.RegularDoEvents()

			'Report results
			Dim frmWordCount As New frmWordCount
			frmWordCount.FillForm(hs, True)
			cDelay.RegularDoEvents()
			frmWordCount.ShowDialog()
			hs.Clear()

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		Finally
			' Runs on success and on error, so the busy cursor is always reset.
			cSubs.NormalMouse()
		End Try

	End Sub
End Module
