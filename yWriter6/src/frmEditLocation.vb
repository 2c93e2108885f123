Option Strict Off
Option Explicit On

Imports yW5Lib
''' <summary>
''' Edits a location: the item editor's dialog, given a location.
''' </summary>
Friend Class frmEditLocation
    Inherits frmEditItem

    Public Sub New()
        MyBase.New()
        SettingsName = "EditLocation"
    End Sub

    Public Shadows Sub Edit(ByRef ProjectClass As clsProject, ByVal LocationID As Integer, ByVal WhichTab As Integer)
        EditRecord(ProjectClass, ProjectClass.LocationByID(LocationID), WhichTab)
    End Sub
End Class
