''' <summary>
''' Writes the plain text of the project's chapters to Exported Nano Text.txt in the project folder
''' with every letter replaced, so word lengths and spacing survive but the words don't, and then
''' opens the project folder. A single Yes/No answer decides whether unused chapters and scenes are
''' included.
''' </summary>
Module modExportToNano

    Public Sub ExportNano(cProject As yW5Lib.clsProject)

        On Error GoTo ErrHandler

        Dim sFileName As String = IO.Path.Combine(cProject.ProjectPath, "Exported Nano Text.txt")
        Dim sTmp As String
        Dim intChp As Integer, intScn As Integer, j As Integer
        Dim swToFile As IO.StreamWriter
        Dim cChapter As yW5Lib.clsChapter

        Dim fIncludeAll As Boolean

        fIncludeAll = SJVars.clsShared.cLang.TransMsgBox("Include unused chapters and scenes?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes

        swToFile = SJVars.clsShared.cFile.OpenOutputStream(sFileName)
        If swToFile Is Nothing Then
            SJVars.clsShared.cLang.TransMsgBox("Could not create output file. Already open in another program?")
            Exit Sub
        End If

        For Each cChapter In cProject.AllChapters
            If fIncludeAll Or Not cChapter.Unused Then
                ' Each chapter's scenes are joined with a line break after each one and written as
                ' one block.
                sTmp = ""
                For intChp = 1 To cChapter.SceneCount
                    intScn = cChapter.SceneIDByIndex(intChp)
                    If fIncludeAll Or Not cProject.SceneByID(intScn).Unused Then
                        sTmp &= cProject.SceneByID(intScn).ConvertedToPlainText & vbCrLf
                    End If
                Next
                ' Index 13 is "n" itself, so the other 25 letters become "n" and their capitals
                ' become "N", and underscores then become spaces. For example, "Cat_dog" becomes
                ' "Nnn nnn".
                For j = 0 To 25
                    If j <> 13 Then
                        sTmp = Replace(sTmp, Chr(Asc("a") + j), "n")
                        sTmp = Replace(sTmp, Chr(Asc("A") + j), "N")
                    End If
                Next
                sTmp = Replace(sTmp, "_", " ")
                swToFile.WriteLine(sTmp)
            End If

        Next

        swToFile.Close()
        SJVars.clsShared.cSubs.NormalMouse()
        ' Opens the project folder, not the file itself.
        SJVars.clsShared.cFile.RunFile(cProject.ProjectPath)
        SJVars.clsShared.cLang.TransMsgBox("Your Nano-obfuscated file has been saved to " & sFileName)
        Exit Sub

ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next


    End Sub

End Module
