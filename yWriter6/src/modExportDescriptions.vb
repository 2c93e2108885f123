' Writes chosen chapters and their numbered scene titles to Auto_Descriptions.txt in the project
' folder. frmPickChapters supplies the chapter IDs and its WithUnused choice, which decides
' whether unused chapters and scenes are written.
Option Explicit On
Imports SJVars
Imports yW5Lib
Imports BelroZa.XMLClasses

Module modExportDescriptions

	Public Sub ExportDescriptionsByChapter(ByRef cProject As clsProject)

		Dim ChapterNo As Integer

        On Error GoTo FuncFailed

            If cProject.ChapterCount = 0 Then Exit Sub

			Dim ChapterIDList As New clsCollection(Of Integer)

			Dim f As New frmPickChapters(cProject)

			f.ShowDialog()

			If f.Cancelled Then Exit Sub

			ChapterIDList = f.PickedIDs

			cSubs.BusyMouse()

			Dim ChTitle As String
			Dim SceneNo As Integer

			Dim File As String = IO.Path.Combine(cProject.ProjectPath, "Auto_Descriptions.txt")

			' If writing the title header fails, the user is told and nothing is appended.
			If Not cFile.SaveTextFile(File, cProject.Title & vbCrLf & vbCrLf, False) Then
				cSubs.NormalMouse()
				cLang.TransMsgBox("Unable to save output file", MsgBoxStyle.Exclamation)
				Exit Sub
			End If

			For Each ChID As Integer In ChapterIDList
				Dim ch As clsChapter = cProject.ChapterByID(ChID)
				If f.WithUnused = False Then
					If ch.Unused = True Then Continue For
				End If

				ChTitle = cProject.ChapterByID(ChID).Title
				cFile.AppendToTextFile(File, ChTitle & vbCrLf, False)
				ChapterNo += 1
				For SceneNo = 1 To ch.SceneCount
					Dim sc As clsScene = cProject.SceneByChID(ChID, SceneNo)
					If f.WithUnused = False Then
						If sc.Unused = True Then Continue For
					End If

					' ChapterNo counts only written chapters, but SceneNo is the scene's position
					' in its chapter, so a skipped unused scene leaves a gap: in the second
					' written chapter with scene 2 unused, lines read 2.1 then 2.3.
					ChTitle = " " & ChapterNo & "." & SceneNo & " " & sc.Title
					cText.RemoveCRLFFromEnd(ChTitle)
					cFile.AppendToTextFile(File, ChTitle & vbCrLf, False)
				Next
			Next

			cSubs.NormalMouse()
			cLang.TransMsgBox("Your summary was saved to @1@", MsgBoxStyle.DefaultButton1, "", New String() {File})
			Exit Sub

FuncFailed:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        cSubs.NormalMouse()
        Exit Sub
    End Sub
End Module
