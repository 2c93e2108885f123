Option Explicit On

#Region "clsImportYW2"
Public Class clsImportYW2
    Dim cProjectIO As clsProjectIO

    Sub New()
        cProjectIO = New clsProjectIO
    End Sub

    ''' <summary>
    ''' Adds the text of a version-2 project (an empty Filename asks for the file) to cProject as one
    ''' scene in a new chapter. Its "&lt;@@@&gt;" scenes are then split out with the program's
    ''' convert command. False when no file is chosen or it holds no version-2 scene.
    ''' </summary>
    Public Function ImportYW2(ByRef cProject As clsProject, ByVal Filename As String) As Boolean
        Dim strText As String = ""
        Try
            If Filename = "" Then Filename = SJVars.clsShared.cFileSel.GetFile(SJVars.clsShared.cSpecialFolders.MyDocsFolder, "Project.yw2", "Select the YW2 project you want to import", "*.yw2")
            If Filename = "" OrElse Not SJVars.clsShared.cFile.ReadTextAuto(Filename, strText) Then Return False
            If InStr(strText, yW2Lib.SCENE_MARKER) = 0 Then
                SJVars.clsShared.cLog.AddAction(Filename & " holds no version-2 scenes", "", "")
                Return False
            End If
            Dim cChapter As New clsChapter
            cChapter.Title = SJVars.clsShared.cFile.FileOnly(Filename)
            cProject.AddChapter(cChapter)
            Dim cScene As New clsScene
            cScene.Title = cChapter.Title
            cScene.SetMarkup(strText)
            cProject.AddSceneToProjectAndChapter(cScene, cChapter.ID)
            Return True
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try
    End Function

End Class
#End Region
