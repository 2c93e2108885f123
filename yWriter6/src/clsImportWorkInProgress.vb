Imports yW5Lib
Imports Lorbeto
Imports System.Reflection
Imports SJVars.clsShared

''' <summary>
''' Splits one manuscript file into chapters at "Chapter ", "CHAPTER " or translated-chapter
''' headings, and splits each chapter into scenes at "* * *" spacers.
''' </summary>
Public Class clsImportWorkInProgress
    Private HelpText As String = "A work in progress is an HTML, RTF or TXT file with the following delimiters:" _
             & vbCrLf & "The file should contain chapter headings such as 'Chapter 1', 'Chapter 2' and so on." _
             & vbCrLf & "Optional: if there are multiple scenes per chapter, they should be separated with three asterisks on a blank line: * * *"

    'Import work in progress
    Public Function ImportWorkInProgress(ByRef cProject As clsProject, ByVal V6File As Boolean) As Boolean
        Dim imported As clsRTF 'To handle importing RTF

        ImportWorkInProgress = False

        With New frmImportWIP
            .ShowDialog()
            If .Cancelled = False Then

                imported = New clsRTF(cLog, cSettings)

                Dim WIPContent As String = ""
                If Not cFile.ReadTextFile(.txtWipFile.Text, WIPContent) Then
                    MsgBox("Unable to read " & .txtWipFile.Text & vbCrLf & "Please ensure the file is not open in another program.")
                    Exit Function
                End If

                If Not cProject.CreateEmptyProject(V6File) Then
                    Exit Function
                End If

                Dim ChapNum As Integer
                Dim iChapLoc As Integer
                Dim iChapEnd As Integer

                Dim rtfA As New System.Windows.Forms.RichTextBox 'to hold chapter being processed
                Dim rtfC As New System.Windows.Forms.RichTextBox 'to hold original RTF
                Dim rtfS As New System.Windows.Forms.RichTextBox 'to hold scene

                Dim idx As Integer
                Dim iSpacerLoc As Integer
                Dim iScnCount As Integer
                Dim Chap As clsChapter
                Dim sc As clsScene
                Dim c As clsCharacter

                Dim ActNum As Integer

                Try

                    ' Files without "rtf" in the extension become plain text. Only a "txt" file
                    ' that holds both < and > gets a choice; every other non-RTF file is always
                    ' stripped as HTML.
                    If CBool(InStr(LCase(cFile.ExtOnly(.txtWipFile.Text)), "rtf")) = False Then
                        If cFile.ExtOnly(.txtWipFile.Text) = "txt" Then
                            If InStr(WIPContent, "<") > 0 And InStr(WIPContent, ">") > 0 Then
                                If cLang.TransMsgBox("Your import file is plain text, but it also contains possible html codes. Do you want to strip out any html? (This will delete everything between < and > markers.)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    cHtml.HTMLToPlainText(WIPContent)
                                End If
                            End If
                        Else
                            cHtml.HTMLToPlainText(WIPContent)
                        End If
                    End If

                    ' Setting Rtf throws when the content is not valid RTF, so the content is then
                    ' loaded as plain text. Mono reads any text as RTF, so text that does not start
                    ' as RTF is loaded as plain text at once.
                    Try
                        If Not clsRTF.IsRTF(WIPContent) Then Throw New ArgumentException("Not RTF")
                        rtfA.Rtf = WIPContent
                    Catch ex As Exception
                        rtfA.Text = WIPContent
                    End Try

                    'Make sure the chapter delimiter is there...

                    ActNum = 0

                    ' These are the same three heading forms FindClosestChapter looks for. Without
                    ' any of them there is nothing to split on.
                    If (InStr(rtfA.Text, "Chapter ") = 0) And (InStr(rtfA.Text, "CHAPTER ") = 0) And (InStr(rtfA.Text, cLang.GetTranslation("Chapter") & " ") = 0) Then
                        cLang.TransMsgBox("I can't see any chapter headings in your file. Please read the following:@1@@2@", MsgBoxStyle.Exclamation, "", {vbCrLf, HelpText})
                        Exit Function
                    End If

                    'Add a default character

                    c = New clsCharacter
                    c.Title = "Unnamed"
                    iChapLoc = 0
                    cProject.AddChar(c)

                    ' Each pass makes one chapter, running from iChapLoc to the next heading. The
                    ' first pass starts at 0, so text before the first heading becomes the
                    ' prologue.
                    Do
                        'Get the start of the WIP chapter
                        iChapEnd = FindClosestChapter(rtfA, iChapLoc)

                        'Add a new chapter to the project...
                        Chap = New clsChapter
                        ActNum += 1
                        ' ActNum 1 is the prologue, so later chapters are numbered one lower. For
                        ' example, ActNum 3 is titled "Chapter 2".
                        If ActNum = 1 Then
                            Chap.Title = cLang.GetTranslation("Prologue")
                            Chap.DescText = cLang.GetTranslation("This 'chapter' contains everything before the first 'Chapter X' heading")
                        Else
                            Chap.Title = cLang.GetTranslation("Chapter", " ") & ActNum - 1
                            Chap.DescText = ""
                        End If
                        cProject.AddChapter(Chap)
                        idx = Chap.ID

                        'Find each scene in the current chapter...

                        ' Under Mono a selection that follows the previous chapter's can come out
                        ' empty, so the caret goes to the start first.
                        rtfA.Select(0, 0)
                        If iChapLoc = 0 Then
                            ' InStr positions are 1-based and Select is 0-based, so later chapters
                            ' start at iChapLoc - 1. The first chapter starts at 0.
                            rtfA.Select(iChapLoc, iChapEnd - iChapLoc - 1)
                        Else
                            ' The last chapter, with no heading after it, runs to the end of the text.
                            rtfA.Select(iChapLoc - 1, iChapEnd - iChapLoc - If(iChapEnd = rtfA.Text.Length, -1, 1))
                        End If

                        ' Scenes are cut out of this copy, so rtfA and the positions taken from it
                        ' stay unchanged.
                        rtfC.Rtf = rtfA.SelectedRtf

                        'Put each scene into the project and add it to the current chapter

                        Do
                            'Find each scene spacer and save it as a scene
                            iSpacerLoc = InStrRev(rtfC.Text, "* * *")
                            ' Spacers are found from the end with InStrRev. Cutting the tail
                            ' leaves earlier positions intact; as scenes come last-first, each
                            ' goes before the chapter's first scene.
                            If iSpacerLoc > 0 Then
                                ' Selects from the spacer to the end of the chapter. The -1
                                ' converts the 1-based InStrRev position.
                                rtfC.Select(iSpacerLoc - 1, rtfC.Text.Length - iSpacerLoc + 1)
                                rtfS.Rtf = rtfC.SelectedRtf
                                rtfC.SelectedText = ""
                                ' Removes the five characters of the "* * *" spacer at the start
                                ' of the cut scene.
                                rtfS.Select(0, 5)
                                rtfS.SelectedText = ""
                                sc = New clsScene
                                sc.V6 = cProject.V6File
                                sc.SetMarkup(imported.RTFToMarkup(rtfS.Rtf))
                                sc.Title = "Scene"
                                sc.DescText = ""
                                sc.Goal = ""
                                sc.Conflict = ""
                                sc.Outcome = ""
                                sc.SetViewpointByID(1)
                                cProject.AddSceneToProjectAndChapter(sc, idx, 1)
                            End If
                        Loop Until iSpacerLoc = 0

                        'Add the last scene...
                        sc = New clsScene
                        sc.V6 = cProject.V6File
                        ' Removes the first line, the chapter heading, up to its break; the
                        ' prologue has no heading and keeps it. If neither break is present,
                        ' InStr gives 0 and nothing is selected. Mono keeps a stale selection
                        ' after the text is loaded or cut, so the caret goes to the start first.
                        rtfC.Select(0, 0)
                        If InStr(rtfC.Text, vbCrLf) > 0 Then
                            rtfC.Select(0, InStr(rtfC.Text, vbCrLf))
                        Else
                            rtfC.Select(0, InStr(rtfC.Text, vbLf))
                        End If
                        If ActNum > 1 Then rtfC.SelectedText = ""
                        sc.SetMarkup(imported.RTFToMarkup(rtfC.Rtf))
                        sc.Title = "Scene"
                        sc.SetViewpointByID(1)
                        cProject.AddSceneToProjectAndChapter(sc, idx, 1)

                        'Number the existing scenes
                        Chap = cProject.ChapterByID(idx)
                        ' Titles are reassigned by position, so they read Scene 1..n whatever
                        ' order the scenes were cut in.
                        For iScnCount = 1 To Chap.SceneCount
                            cProject.SceneByID(Chap.SceneIDByIndex(iScnCount)).Title = "Scene " & iScnCount
                        Next iScnCount

                        ' The next chapter starts at the heading that ended this one. When no heading
                        ' is left, that is the text length, which ends the loop.
                        iChapLoc = iChapEnd
                    Loop Until iChapLoc = rtfA.Text.Length


                    ' True only when the save succeeds. Any exception above is logged and leaves
                    ' the result False.
                    If cProject.CriticalSave Then
                        ImportWorkInProgress = True
                    End If

                Catch ex As Exception
                    cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
                End Try
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the earliest heading of any of the three forms after
    ''' ChapLoc, or the text length if there is none.
    ''' </summary>
    Private Function FindClosestChapter(ByRef fRTF As System.Windows.Forms.RichTextBox, ByVal ChapLoc As Integer)
        Dim iNext As Integer
        Dim iNext2 As Integer
        Dim iNext3 As Integer
        iNext = InStr(ChapLoc + 1, fRTF.Text, "Chapter ")
        iNext2 = InStr(ChapLoc + 1, fRTF.Text, "CHAPTER ")
        iNext3 = InStr(ChapLoc + 1, fRTF.Text, cLang.GetTranslation("Chapter") & " ")

        If (CBool(iNext2)) And ((iNext = 0) Or (iNext2 < iNext)) Then iNext = iNext2
        If (CBool(iNext3)) And ((iNext = 0) Or (iNext3 < iNext)) Then iNext = iNext3
        If iNext = 0 Then iNext = Len(fRTF.Text)

        FindClosestChapter = iNext
    End Function

End Class
