Option Explicit On

Imports yW5Lib
Imports SJVars

Public Module modEditChapter

	''' <summary>
	''' Held at module level because the PrevChapter and NextChapter handlers receive only a chapter
	''' ID and need the project to find its neighbour.
	''' </summary>
	Private cProject As clsProject

	''' <summary>
	''' Returns True only when the chapter dialog closes with OK. An exception is logged and gives
	''' False.
	''' </summary>
	Public Function EditChapter(ByRef ProjectClass As clsProject, ChID As Integer, Optional WhichTab As Integer = 0) As Boolean

		Dim Cancel As Boolean = False 'NOT "cancel" as in aborting edits, but whether new record is aborted because cancel button clicked.

		Try
			Dim CollabLog As Boolean = EnableCollab
			cProject = ProjectClass
			Dim pForm As New frmEditChapter(cProject, ChID)
			AddHandler pForm.PrevChapter, AddressOf PrevChapter
			AddHandler pForm.NextChapter, AddressOf NextChapter
			If pForm.ShowDialog <> DialogResult.OK Then
				' save cancelled
			Else
				Cancel = True
			End If

			' Unhooked after the dialog closes, so this form's events no longer reach the module.
			RemoveHandler pForm.PrevChapter, AddressOf PrevChapter
			RemoveHandler pForm.NextChapter, AddressOf NextChapter
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
		Return Cancel
	End Function

	Private Sub PrevChapter(CurrentID As Integer)
		'get current index based on ID
		Dim vCurrentIndex As Integer = cProject.Chapters.IndexFromID(CurrentID)
		' Indices are 1-based and stepping wraps around. With 5 chapters, going back from index 1
		' gives 5.
		If vCurrentIndex = 1 Then
			vCurrentIndex = cProject.Chapters.Count
		Else
			vCurrentIndex -= 1
		End If
		Dim vNewChapterID As Integer = cProject.Chapters.IDFromIndex(vCurrentIndex)
		' Runs while the current dialog is still shown, so the new dialog opens modally on top of
		' it.
		EditChapter(cProject, vNewChapterID, 0)
	End Sub

	Private Sub NextChapter(CurrentID As Integer)
		'get current index based on ID
		Dim vCurrentIndex As Integer = cProject.Chapters.IndexFromID(CurrentID)
		' Stepping past the last chapter wraps to index 1.
		If vCurrentIndex = cProject.Chapters.Count Then
			vCurrentIndex = 1
		Else
			vCurrentIndex += 1
		End If
		Dim vNewChapterID As Integer = cProject.Chapters.IDFromIndex(vCurrentIndex)
		EditChapter(cProject, vNewChapterID, 0)
	End Sub

	Public Function AddEditChapters(ByRef cProject As clsProject, ShowChooser As Boolean) As Boolean

		Dim Cancel As Boolean = False 'NOT "cancel" as in aborting edits, but whether new record is aborted because cancel button clicked.

		Dim pForm As New frmList(cProject, eRecord.eChapter)

		If pForm.ShowDialog(ShowChooser) <> DialogResult.OK Then
			' save cancelled
		Else
			Cancel = True
		End If

		Return Cancel
	End Function


End Module
