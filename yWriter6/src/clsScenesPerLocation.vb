' Recounts, for each location, how many scenes use it, counting only scenes that are used and sit
' in a used chapter.
Option Explicit On

Imports yW5Lib
Imports SJVars

Class clsScenesPerLocation

Public Sub New()
End Sub
	
Public Sub UpdateScenesPerLocation( cProject As clsProject)

		On Error GoTo FuncFailed

			cSubs.BusyMouse()

			' Zeroing first makes the count a fresh total, so calling this again does not add to
			' old values.
			For Each Loc As clsLocation In cProject.Locations
				Loc.SceneCount = 0
			Next

			For Each scn As clsScene In cProject.Scenes
				If scn.Unused = False Then 'ignore unused scenes
					If cProject.ChapterByID(scn.BelongsToChID).Unused = False Then 'ignore unused chapters
						For j As Integer = 1 To scn.LocationCount()
							Dim t As Integer = scn.LocationIDByIndex(j)
							cProject.LocationByID(t).SceneCount += 1
						Next
					End If
				End If
			Next

		Exit Sub

FuncFailed:
		cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
		Resume Next
	End Sub
End Class
