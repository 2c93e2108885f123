Imports SJVars.clsShared

''' <summary>
''' Gathers every note of the project into one text file in the export folder, writing each note's
''' title followed by its text, and reports the saved path in a message box.
''' </summary>
Public Class clsExportNotes

    ''' <summary>
    ''' Writes each note title followed by its text. Returns True only when the save succeeded, and
    ''' False after any error.
    ''' </summary>
    Public Function Export(ByRef cProject As yW5Lib.clsProject) As Boolean

        Dim SB As New Text.StringBuilder
        Dim NoteFilePath As String = IO.Path.Combine(cProject.ExportFolder, _
                                                     "auto_project_notes.txt")

        Try

            For Each cNote As yW5Lib.clsNote In cProject.Notes
                SB.AppendLine(cNote.Title)
                SB.AppendLine(cNote.DescText)
            Next

            ' Only save failures show a message. An error while building the text is just logged
            ' by the outer handler, and Export stays False.
            Try

                cFile.SaveTextFile(NoteFilePath, SB.ToString, True)
                cLang.TransMsgBox("Notes saved to @1@", MsgBoxStyle.OkOnly, "", {NoteFilePath})
                Export = True

            Catch ex As Exception
                cLang.TransMsgBox("Unable to save output file", MsgBoxStyle.Exclamation)
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

End Class
