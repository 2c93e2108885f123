Option Explicit On
Imports yW5Lib
Imports SJVars

Public Module modEditLocation
	''' <summary>
	''' Returns the form's Saved flag. The project is quick-saved either way, and an exception gives
	''' False.
	''' </summary>
	Public Function EditLocation(ByRef cProject As clsProject, LocationID As Integer, Optional WhichTab As Integer = 0) As Boolean
		Dim Cancel As Boolean = False 'NOT "cancel" as in aborting edits, but whether new record is aborted because cancel button clicked.
		Try
			Dim pForm As New frmEditLocation
			pForm.Edit(cProject, LocationID, WhichTab)
			Cancel = pForm.Saved
			cProject.QuickSave()
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
		Return Cancel
	End Function

	''' <summary>
	''' Returns True only when the list dialog closes with OK. ShowChooser is passed straight to the
	''' dialog.
	''' </summary>
	Public Function AddEditLocations(ByRef cProject As clsProject, ShowChooser As Boolean) As Boolean
		Dim Cancel As Boolean = False 'NOT "cancel" as in aborting edits, but whether new record is aborted because cancel button clicked.

		Dim pForm As New frmList(cProject, eRecord.eLocation)

		If pForm.ShowDialog(ShowChooser) <> DialogResult.OK Then
			' save cancelled
		Else
			' save continued...
			Cancel = True
		End If

		Return Cancel
	End Function

	''' <summary>
	''' EditLocation quick-saves before any removal here. Unlike AddNewChar, no save follows the
	''' removal.
	''' </summary>
	Public Function AddNewLocation(ByRef cProject As clsProject) As Boolean
		Dim Cancel As Boolean = False 'NOT "cancel" as in aborting edits, but whether new record is aborted because cancel button clicked.

		Dim newID As Integer = cProject.AddNewLocation

		If EditLocation(cProject, newID, 0) = False Then
			cProject.RemoveLocationByID(newID)
		Else
			' save continued...
			Cancel = True
		End If

		Return Cancel
	End Function
End Module
