Option Explicit On

Imports yW5Lib
Imports SJVars
Public Module modEditChar
	''' <summary>
	''' Returns the form's Saved flag. The project is quick-saved whether or not the user saved, and
	''' an exception gives False.
	''' </summary>
	Public Function EditChar(ByRef cProject As clsProject, CharID As Integer, Optional WhichTab As Integer = 0) As Boolean
		Dim Cancel As Boolean = False 'NOT "cancel" as in aborting edits, but whether new record is aborted because cancel button clicked.
		Try
			Dim pForm As New frmEditCharacter
			pForm.Edit(cProject, CharID, WhichTab)
			Cancel = pForm.Saved
			cProject.QuickSave()
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
		Return Cancel
	End Function

	Public Sub AddEditChars(ByRef cProject As clsProject, ShowChooser As Boolean)
		Dim pForm As New frmList(cProject, eRecord.eCharacter)
		pForm.ShowDialog(ShowChooser)
	End Sub

	''' <summary>
	''' The new character is saved before editing. If the editor reports it was not saved, or fails,
	''' the character is removed and the project saved again.
	''' </summary>
	Public Function AddNewChar(ByRef cProject As clsProject) As Boolean
		Dim Cancel As Boolean = False 'NOT "cancel" as in aborting edits, but whether new record is aborted because cancel button clicked.

		Dim newID As Integer = cProject.AddNewChar
		cProject.QuickSave()

		If EditChar(cProject, newID, 0) = False Then
			cProject.RemoveCharByID(newID)
		Else
			' save continued...
			Cancel = True
		End If
		cProject.QuickSave()

		Return Cancel
	End Function
End Module
