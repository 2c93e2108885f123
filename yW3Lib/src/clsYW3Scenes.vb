' Keeps the project's scenes in a generic keyed collection, with positional and ID lookups.
' ImportYW3 reads per-scene file names from an index file, has each scene load itself, and adds
' it. A blank entry or a failed scene load aborts with an error passed up to the caller.
Imports System.IO
Imports Lorbeto

Public Class clsYW3Scenes
    Inherits clsGenericYW3Base(Of clsYW3Scene)

    Public Sub New()
        MyBase.New
    End Sub

    Public Function SceneByIndex(ByVal Index As Integer) As clsYW3Scene
        Return ByIndex(Index)
    End Function

    Public Function SceneByID(ByVal ID As Integer) As clsYW3Scene
        Return MyBase.Item(ID)
    End Function

    Public Function AddScene(ByRef Scene As clsYW3Scene) As Boolean
        If Added(Scene) Then
            ' AddedToProject is set only when the base class accepted the scene.
            Scene.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Overloads Function ImportYW3(ByVal ProjectPath As String, ByVal IniFilename As String) As Boolean
        On Error GoTo ErrHandler

        Clear()

        Dim strIniFilename As String

        ' Only the file-name part is kept, because the index file is always read from the
        ' project's Data folder.
        strIniFilename = SJVars.clsShared.cFile.FileOnly(IniFilename)
        Dim data As clsSettings
        Dim cScene As clsYW3Scene
        Dim sData As String

        data = New clsSettings(SJVars.clsShared.cLog)
        data.LoadSettings(Path.Combine(Path.Combine(ProjectPath, "Data"), strIniFilename))
        ' Entries are named Scenes_1 to Scenes_n, where n is the count of the "Scenes" set.
        For intLoop As Integer = 1 To data.SetCount("Scenes")
            cScene = New clsYW3Scene
            sData = data.sGet("Scenes_" & intLoop, "")
            If sData = "" Then
                Err.Raise(23000, , "Error loading scene " & intLoop & " - filename is blank! Project load cancelled")
            ElseIf Not cScene.ImportYW3(ProjectPath, sData) Then
                Err.Raise(23000, , "Error loading scene " & sData & ". Project load cancelled")
            End If
            ' Scenes added before a failure stay in the collection.
            Call AddScene(cScene)
        Next intLoop
        Return True

ErrHandler:
        ' Re-raises the same error number and text, so the caller's handler sees the error instead
        ' of receiving False.
        Err.Raise(Err.Number, , Err.Description)
        Resume Next
        Return False
    End Function

End Class
