' Writes a plain-text synopsis of the chapters the user picks to Auto_Synopsis.txt in the project
' folder. Each picked chapter's title is followed by its scenes' descriptions, numbered
' chapter.scene. A dialog option decides whether unused scenes are included. Nothing is written if
' the project has no chapters or the dialog is cancelled.
Imports yW5Lib
Imports SJVars.clsShared
Module modSaveSynopsis

    Public Sub SaveSynopsis(ByVal cProject As clsProject)
        Dim SynopsisFile As String = "Auto_Synopsis.txt"
        SynopsisFile = IO.Path.Combine(cProject.ProjectPath(), SynopsisFile)

        If cProject.ChapterCount = 0 Then Exit Sub

        Dim SnCount As Integer
        Dim ChID As Integer
        Dim IDList As New BelroZa.XMLClasses.clsCollection(Of Integer)
        Dim oPickChapters As New frmPickChapters(cProject)
        oPickChapters.ShowDialog()
        If oPickChapters.Cancelled = True Then Exit Sub
        IDList = oPickChapters.PickedIDs
        Dim ScnUnderWay As Integer
        Dim Ch As clsChapter
        Dim Sc As clsScene
        Dim Sc2 As clsScene
        Dim oWrite As IO.StreamWriter = cFile.OpenOutputStream(SynopsisFile)
        If oWrite Is Nothing Then
            cLang.TransMsgBox("Could not create output file. Already open in another program?")
            Exit Sub
        End If
        oWrite.WriteLine(cProject.Title & " synopsis")
        oWrite.WriteLine("")
        For Each ChID In IDList
            Ch = cProject.ChapterByID(ChID)
            ' ScnUnderWay counts picked chapters, so the third picked chapter's second scene
            ' prints as 3.2, whatever that chapter's place in the project.
            ScnUnderWay += 1
            oWrite.WriteLine("")
            oWrite.WriteLine(Ch.Title)
            oWrite.WriteLine("")
            For SnCount = 1 To Ch.SceneCount
                Sc = cProject.SceneByID(Ch.SceneIDByIndex(SnCount))

                If oPickChapters.WithUnused = True Or Sc.Unused = False Then

                    oWrite.WriteLine("  " & ScnUnderWay & "." & SnCount & " " & Sc.DescText)
                    ' Only the next scene is checked. With scenes 1 and 3 printed and unused scene
                    ' 2 skipped, no break separates them, and they keep their numbers 1 and 3.
                    If SnCount < Ch.SceneCount Then
                        Sc2 = cProject.SceneByID(Ch.SceneIDByIndex(SnCount + 1))
                        If oPickChapters.WithUnused = True Or Sc2.Unused = False Then
                            oWrite.WriteLine("")
                            oWrite.WriteLine(Space(40) & "* * *")
                            oWrite.WriteLine("")
                        End If
                    End If
                End If
            Next
        Next
        oWrite.Close()
        cLang.TransMsgBox("Synopsis saved to @1@", MsgBoxStyle.OkOnly, , SynopsisFile)
    End Sub

End Module
