' Builds a plain-text outline of every chapter and scene, with each scene's title and description,
' and saves it as auto_outline.txt in the project folder.
Option Explicit On

Imports yW5Lib
Imports SJVars
Imports System.Text

Module modExportOutline

	Public Sub ExportOutline(ByRef cProject As clsProject)
        Dim strb As New StringBuilder
		Dim outputFilename As String = IO.Path.Combine(cProject.ProjectPath, "auto_outline.txt")
        'add the chapters and scenes
        Try
            ' The whole text is built in memory first and saved in one call; no Unused flag is
            ' checked, so all chapters and scenes appear.
            For Each c As clsChapter In cProject.Chapters
                strb.AppendLine("[chapter] " & c.Title & ".")
                For s As Integer = 1 To c.SceneCount
                    ' A scene that fails to load is logged and left out, and the loop goes on with
                    ' the next one.
                    Try
                        Dim scene As clsScene = cProject.SceneByChID(c.ID, s)
                        strb.AppendLine("[scene] " & scene.Title & ".")
                        strb.AppendLine(scene.DescText)
                        strb.AppendLine("")
                    Catch ex As Exception
                        cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                Next
            Next
            Try
                cFile.SaveTextFile(outputFilename, strb.ToString, True)
                cLang.TransMsgBox("Outline saved to @1@", MsgBoxStyle.DefaultButton1, "", {outputFilename})
            Catch ex As Exception
				cLang.TransMsgBox("Unable to save output file", MsgBoxStyle.Exclamation)
				cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Module
