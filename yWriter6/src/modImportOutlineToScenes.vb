' Creates a new project from a text or RTF file that has one paragraph per scene. The file is
' read, and RTF is converted to plain text. HTML is stripped, and each non-blank line becomes a
' scene: its first sentence is the title and the whole line is the description. Every three scenes
' start a new chapter named "Chapter N". The project gets one "Unnamed" character and is saved.
' The function returns True only after the save completes without an exception.
Imports SJVars

Module modImportOutlineToScenes

    Dim HelpText As String = "A suitable file will consist of separate paragraphs, one per scene." & vbCrLf &
    "Each paragraph is a scene description. The first sentence will be used as the short description." & vbCrLf &
    "After importing, there will be one new chapter for every three scenes."

    Public Function ImportOutlineToScenes(ByRef cProject As yW5Lib.clsProject, V6File As Boolean) As Boolean
        'imports scene descs one per para
        Dim Success As Boolean = False
        Dim Filename As String = clsShared.cFileSel.GetFile(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "*.txt;*.rtf")
        If Filename = "" Then Return Success

        ' If the empty project cannot be created, the function returns False before reading the
        ' file.
        If Not cProject.CreateEmptyProject(V6File) Then Return Success

        cProject.Title = "Imported Project"
        cProject.AuthorName = ""

        Dim Text As String = ""
        clsShared.cFile.ReadTextFile(Filename, Text)

        Try

            If clsShared.cFile.ExtOnly(Filename).ToLower = "rtf" Then
                Dim cRTF As New RichTextBox
                Try
                    ' Content that is not valid RTF makes this assignment throw, so it is loaded
                    ' as plain text instead.
                    cRTF.Rtf = Text
                Catch ex As Exception
                    cRTF.Text = Text
                End Try

                Text = cRTF.Text
                Text = Text.Replace(vbCrLf, vbCrLf)
                ' Bare line feeds become CRLF, so the split on vbCrLf below finds each paragraph.
                Text = Text.Replace(vbLf, vbCrLf)
            End If


            clsShared.cHtml.HTMLToPlainText(Text)
            Dim ChapNo As Integer = 0
            Dim Frags As String() = Split(Text, vbCrLf)

            Dim NewChap As yW5Lib.clsChapter
            Dim NewScene As yW5Lib.clsScene
            Dim Title As String
            Dim DotPosn As Integer
            Dim ChID As Integer
            Dim Scn As Integer
            Dim NewChar As yW5Lib.clsCharacter
            Dim SceneNo As Integer = 0

            NewChar = New yW5Lib.clsCharacter
            NewChar.Title = "Unnamed"
            cProject.AddChar(NewChar)

            For Scn = 0 To UBound(Frags)
                If Trim(Frags(Scn)) <> "" Then

                    ' The title runs through the first "." or an earlier "!", inclusive. "Run!
                    ' Then hide." gives "Run!". A line with "!" but no "." gets the default title,
                    ' because the comparison with a zero position fails.
                    DotPosn = InStr(Frags(Scn), ".")

                    If InStr(Frags(Scn), "!") < DotPosn And InStr(Frags(Scn), "!") <> 0 Then _
                    DotPosn = InStr(Frags(Scn), "!")

                    If DotPosn <> 0 Then
                        Title = Left(Frags(Scn), DotPosn)
                    Else
                        Title = "No short description"
                    End If

                    ' Tested before the increment, so the first, fourth and seventh scenes open
                    ' chapters. For example, seven paragraphs make Chapter 1 with scenes 1 to 3,
                    ' Chapter 2 with 4 to 6, and Chapter 3 with scene 7.
                    If SceneNo Mod 3 = 0 Then
                        ChapNo += 1
                        NewChap = New yW5Lib.clsChapter
                        NewChap.Title = "Chapter " & ChapNo
                        NewChap.DescText = ""
                        cProject.AddChapter(NewChap)
                        ChID = NewChap.ID
                    End If
                    SceneNo += 1

                    NewScene = New yW5Lib.clsScene
                    NewScene.V6 = cProject.V6File
                    NewScene.TextRTF = ""
                    NewScene.Title = Title
                    ' The description keeps the whole paragraph, including the sentence used as
                    ' the title.
                    NewScene.DescText = Frags(Scn)
                    NewScene.Goal = ""
                    NewScene.Conflict = ""
                    NewScene.Outcome = ""
                    NewScene.SetViewpointByID(1)

                    cProject.AddSceneToProjectAndChapter(NewScene, ChID)
                End If

            Next

            ' Success is set only after the save, so an exception during saving leaves the result
            ' False.
            cProject.CriticalSave()
            Success = True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        Return Success

    End Function

End Module
