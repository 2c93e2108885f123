' Exports a project's chosen chapters as RTF in one of three ways: one file per chapter, one file
' per saved export preset, or a single file the user names. ExportToRTF takes the chapter IDs from
' the chapter picker and passes them to DoExport. DoExport builds the whole document in an
' off-screen RichTextBox: chapter headings through AddChapterBreak, optional scene summaries, each
' scene's RTF with image tags turned into pictures, and centred "***" separators. Every addition
' goes through AppendRtf. Tag and break cleanup runs on the finished text just before each write.
' ExportToRTF sets the cProject and SaveUnused fields that DoExport and InsertImages read, so it
' must run first.
Imports SJVars

Public Class clsExportToRTF

    ''' <summary>
    ''' A complete one-paragraph RTF document holding only a page break. It is pasted through
    ''' SelectedRtf before each chapter after the first, and in place of every break marker.
    ''' </summary>
    Const RTFPageBreak As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang3081\uc1 \pard \page \widowctrl \par }"
    ''' <summary>
    ''' Font settings are read once, when the class is created. The second argument is the fallback
    ''' used when the setting is absent.
    ''' </summary>
    Dim DefaultFontName As String = clsShared.cSettings.sGet("EditorFontName", "Segoe UI")
    Dim DefaultFontSize As Single = clsShared.cSettings.sGet("EditorFontSize", 10.0F)
    ''' <summary>
    ''' Copied from the picker's WithUnused choice. When true, DoExport keeps unused chapters and
    ''' scenes.
    ''' </summary>
    Private SaveUnused As Boolean
    Private cProject As yW5Lib.clsProject

    Public Sub ExportToRTF(ProjectClass As yW5Lib.clsProject, ByChapter As Boolean, SaveSummaries As Boolean)
        ' Any runtime error is logged at L0 and execution resumes at the following statement, so
        ' one failing preset does not stop the presets after it.
        On Error GoTo L0

        Dim Filename As String = ""
        cProject = ProjectClass

        Dim IDs As New BelroZa.XMLClasses.clsCollection(Of Integer)
        Dim frmPICKCH As New frmPickChapters(cProject)
        frmPICKCH.EnableAllPresets
        frmPICKCH.ShowDialog()

        If frmPICKCH.Cancelled Then Exit Sub
        IDs = frmPICKCH.PickedIDs
        SaveUnused = frmPICKCH.WithUnused
        ' With ByChapter, DoExport names each chapter file itself, so the empty Filename passed
        ' here is never written to.
        If ByChapter Then
            DoExport(Filename, ByChapter, cProject, IDs, False, SaveSummaries)
            Call clsShared.cFile.RunFile(cProject.ExportFolder())
        Else
            ' In the all-presets mode, each preset in cExports gets its own file in the export
            ' folder, with chapter IDs taken from the preset's own list. The picker's chapter
            ' choice is ignored; only its WithUnused flag is used. For example, a preset whose
            ' Filename is "Draft" writes ExportFolder\Draft.rtf.
            If frmPICKCH.optAllPresets.Checked Then
                For Each P As yW5Lib.clsExport In cProject.cExports
                    Filename = P.Filename
                    If Filename = "" Then
                        ' A preset with no filename falls back to a name derived from the project
                        ' file's path, with an .rtf extension.
                        Filename = System.IO.Path.Combine(cProject.ExportFolder, clsShared.cFile.FileOnly(clsShared.cFile.FileWithoutExt(cProject.FileWithPath)) & ".rtf")
                    Else
                        Filename = System.IO.Path.Combine(cProject.ExportFolder, Filename & ".rtf")
                    End If
                    IDs = cProject.SelectedChapterIDs(P.ChIDsSemiColonSeparated, frmPICKCH.WithUnused)
                    DoExport(Filename, False, cProject, IDs, False, SaveSummaries)
                Next
                Call clsShared.cFile.RunFile(cProject.ExportFolder())
            Else
                ' An empty result ends the export without writing anything.
                Filename = clsShared.cFileSel.GetOutputFilename("Specify an .rtf file to export to", cProject.ExportFolder(), "Exported Project.rtf", "*.rtf", Not clsShared.cSettings.sGet("OverwriteExport", False))
                If Filename = "" Then Exit Sub
                DoExport(Filename, ByChapter, cProject, IDs, False, SaveSummaries)
                Call clsShared.cFile.RunFile(clsShared.cFile.PathOnly(Filename))
            End If

        End If

        Exit Sub

L0:
    clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
    Resume Next

    End Sub

    ''' <summary>
    ''' fRT collects the output. fRTFTitle is scratch space for building formatted headings, and
    ''' fRTF holds one scene at a time. In ByChapter mode fRT is written and cleared after every
    ''' chapter; otherwise it is written once, at the end, to Filename.
    ''' </summary>
    Private Sub DoExport(Filename As String, ByChapter As Boolean, ByRef cProject As yW5Lib.clsProject, _
     ByRef colIDs As BelroZa.XMLClasses.clsCollection(Of Integer), _
     AskForOutputFile As Boolean, SaveSummaries As Boolean)

        Dim aChapter As yW5Lib.clsChapter
        Dim DoneChapterTitle As Boolean
        Dim fRT As New RichTextBox
        Dim fRTFTitle As New RichTextBox
        Dim fRTF As New RichTextBox
        fRT.Text = ""
        fRT.Font = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
        Dim thisID As Integer
        Dim aScene As yW5Lib.clsScene
        Dim aNextScene As yW5Lib.clsScene
        ' Counts only the chapters that pass the test below. AddChapterBreak uses it so that a
        ' page break goes only before the second and later chapters.
        Dim chCount As Integer = 0

        For Each thisID In colIDs
            aChapter = cProject.Chapters.ChapterByID(thisID)
            DoneChapterTitle = False
            If Not aChapter.Unused And (aChapter.Type = yW5Lib.ChapterTypes.ChapterNormal) Or SaveUnused Then
                chCount += 1
                If fRT.TextLength > 0 Then fRT.Select(fRT.TextLength - 1, 0)
                For Sc As Integer = 1 To aChapter.SceneCount
                    thisID = aChapter.SceneIDByIndex(Sc)
                    aScene = cProject.SceneByID(thisID)
                    ' A scene is kept if it is used (or unused scenes are wanted) and it passes
                    ' its own export conditions for the current mode.
                    If (SaveUnused Or Not aScene.Unused) AndAlso PassesExportFilters(aScene, ByChapter) Then
                        If SaveSummaries Then
                            ' With summaries on, the heading appears before the first kept scene
                            ' even when that scene's text is blank. Without summaries, the heading
                            ' waits for a scene with visible text (see below), so a chapter of
                            ' empty scenes gets no heading.
                            If Not DoneChapterTitle Then
                                AddChapterBreak(chCount, fRT, aChapter, fRTFTitle, DefaultFontName)
                                DoneChapterTitle = True
                            End If
                            'Append Scene title, desc and notes
                            fRTFTitle.Text = aScene.Title
                            fRTFTitle.SelectAll()
                            fRTFTitle.SelectionFont = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                            AppendRtf(fRT, fRTFTitle.Rtf)
                            fRTFTitle.Text = vbCrLf & "Desc: " & aScene.DescText.TrimEnd(vbCrLf) & vbCrLf & vbCrLf
                            fRTFTitle.SelectAll()
                            fRTFTitle.SelectionFont = New Font(DefaultFontName, DefaultFontSize, FontStyle.Italic)
                            AppendRtf(fRT, fRTFTitle.Rtf)
                            If aScene.Notes.Trim <> "" Then
                                fRTFTitle.Text = vbCrLf & "Notes: " & aScene.Notes.TrimEnd(vbCrLf) & vbCrLf & vbCrLf
                                fRTFTitle.SelectAll()
                                fRTFTitle.SelectionFont = New Font(DefaultFontName, DefaultFontSize, FontStyle.Italic)
                                AppendRtf(fRT, fRTFTitle.Rtf)
                            End If
                        End If 'Save scene details

                        Dim AmendedRTF As String = RTFWithParsedVars(cProject, aScene, eFinalExportType.Rtf)
                        ReformatRTFPara(AmendedRTF)

                        fRTF.Rtf = AmendedRTF
                        ' A scene whose plain text is blank adds nothing, not even a separator
                        ' after it.
                        If fRTF.Text.Trim.Length > 0 Then
                            'add title if not done and appropriate
                            If Not DoneChapterTitle Then
                                AddChapterBreak(chCount, fRT, aChapter, fRTFTitle, DefaultFontName)
                                DoneChapterTitle = True
                            End If
                            ' Images must be inserted before the "<rtf " wrappers are stripped
                            ' below, because InsertImages searches for "<rtf img" in the text.
                            InsertImages(fRTF)

                            ' The next four replacements drop the <RTF and /RTF> wrappers, in
                            ' either case, and keep what lay between them.
                            If fRTF.Text.Contains("<") And fRTF.Text.Contains(">") Then
                                fRTF.Rtf = fRTF.Rtf.Replace("<RTF ", "")
                                fRTF.Rtf = fRTF.Rtf.Replace("/RTF>", "")
                                fRTF.Rtf = fRTF.Rtf.Replace("<rtf ", "")
                                fRTF.Rtf = fRTF.Rtf.Replace("/rtf>", "")
                                ' The comparison here is case-insensitive. Both branches convert
                                ' BR tags, clear TEX and HTM spans and strip HTML. Only the branch
                                ' for text containing <RTFBRK> also removes the "<p
                                ' class='chapter'>" and "</p>" strings.
                                If InStr(fRTF.Text, "<RTFBRK>", CompareMethod.Text) = 0 Then
                                    Dim bulktext As String = fRTF.Rtf
                                    clsShared.cHtml.ConvertBR(bulktext)
                                    fRTF.Rtf = bulktext
                                    ClearTex(fRTF)
                                    ClearHTM(fRTF)
                                    bulktext = fRTF.Rtf
                                    clsShared.cHtml.StripHTML(bulktext)
                                    AppendRtf(fRT, bulktext)
                                Else
                                    Dim bulktext As String = fRTF.Rtf
                                    clsShared.cHtml.ConvertBR(bulktext)
                                    bulktext = Replace(bulktext, "<p class='chapter'>", "")
                                    bulktext = Replace(bulktext, "</p>", "")
                                    fRTF.Rtf = bulktext
                                    ClearTex(fRTF)
                                    ClearHTM(fRTF)
                                    bulktext = fRTF.Rtf
                                    clsShared.cHtml.StripHTML(bulktext)
                                    AppendRtf(fRT, bulktext)
                                End If
                            Else
                                AppendRtf(fRT, fRTF.Rtf)
                            End If


                            'Don't write scene break after last scene in chapter
                            If Sc < aChapter.SceneCount Then
                                ' The separator depends on the scene at the next raw index, not
                                ' the next exported one. It is added only if that scene is used,
                                ' passes the filters and is not marked to append to the previous
                                ' scene.
                                aNextScene = cProject.SceneByChID(aChapter.ID, Sc + 1)
                                If Not aNextScene.Unused And PassesExportFilters(aNextScene, ByChapter) Then
                                    If Not aNextScene.AppendToPrevious Then
                                        fRTFTitle.Text = "***" & vbCrLf
                                        fRTFTitle.SelectAll()
                                        fRTFTitle.SelectionFont = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                                        fRTFTitle.SelectionAlignment = HorizontalAlignment.Center
                                        AppendRtf(fRT, fRTFTitle.Rtf)
                                    End If
                                End If
                            End If 'don't write separator after last scene

                        End If 'don't save empty scenes
                    End If  'don't save unused scenes
                Next 'for all scenes in chapter


            End If 'dont export unused chapters or those that aren't of type normal
            ' Runs for every ID in the list, including skipped chapters. fRT is empty for those,
            ' so nothing is written. chCount is not reset between chapters, so every chapter file
            ' after the first starts with a page break.
            If ByChapter Then
                ReplaceBreaks(fRT)
                ClearTex(fRT)
                ClearHTM(fRT)
                ClearBlankLines(fRT)
                If fRT.Text.Trim <> "" Then
                    ' Characters invalid in file names become underscores. For example, the title
                    ' "Part 1: Dawn" gives "Part 1_ Dawn.rtf".
                    Filename = System.IO.Path.Combine(cProject.ExportFolder, ChapterFileName(aChapter.Title)) & ".rtf"
                    clsShared.cFile.WriteTextFile(Filename, fRT.Rtf, False)
                End If
                fRT.Clear()
            End If
        Next 'each chapter 

        If Not ByChapter Then
            ' Break markers become page breaks, then TEX and HTM spans are removed. Blank-line
            ' cleanup runs last because it edits the raw RTF string.
            ReplaceBreaks(fRT)
            ClearTex(fRT)
            ClearHTM(fRT)
            ClearBlankLines(fRT)
            clsShared.cFile.WriteTextFile(Filename, fRT.Rtf, False)
        End If

    End Sub

    Private Sub AddChapterBreak(ChapterCount As Integer, ByRef fRT As RichTextBox, _
    Chapter As yW5Lib.clsChapter, ByRef fRTFTitle As RichTextBox, DefaultFontName As String)
        ' The page break goes before the blank line and the title, so each chapter after the first
        ' starts on a new page.
        If ChapterCount > 1 Then
            'Add page break
            AppendRtf(fRT, RTFPageBreak)
        End If
        'Add blank line before chapter title
        fRT.SelectedText = vbCrLf
        'Add Chapter Title unless it's a creator note
        If Chapter.Title.StartsWith("@") Then
            ' With empty RTF, AppendRtf only moves the selection to the end of the text.
            AppendRtf(fRT, "")
            Exit Sub
        End If

        'And do the title
        fRTFTitle.Text = Chapter.Title
        fRTFTitle.SelectAll()
        ' Chapter titles use a fixed 16-point bold centred style, regardless of the configured
        ' font size.
        fRTFTitle.SelectionFont = New Font(DefaultFontName, 16, FontStyle.Bold)
        fRTFTitle.SelectionAlignment = HorizontalAlignment.Center
        fRT.Select(fRT.TextLength - 1, 0)
        AppendRtf(fRT, fRTFTitle.Rtf)

        fRT.SelectedText = vbCrLf

    End Sub

    ''' <summary>
    ''' Replaces each "&lt;rtf img path /img&gt;" tag in the box with the picture it names. It works
    ''' on positions in the plain text and uses the selection to replace each tag.
    ''' </summary>
    Private Sub InsertImages(ByRef rtbChapter As RichTextBox)
        '<rtf img ..\images\cover.jpg /img>
        Try
            If rtbChapter.Text.Contains("<rtf img ") Then
                Dim OpenTag As Integer
                Dim CloseTag As Integer
                Dim ImgCode As String
                Dim ImgFile As String
                Dim fileImage As System.Drawing.Image

                Do
                    ' The loop ends because each found tag is deleted or replaced with an image
                    ' before the next search.
                    OpenTag = InStr(rtbChapter.Text, "<rtf img", CompareMethod.Text)
                    If OpenTag > 0 Then
                        CloseTag = InStr(OpenTag, rtbChapter.Text, " /img>", CompareMethod.Text)
                        If CloseTag = 0 Then
                            MsgBox("RTF IMG tag left open")
                            Exit Sub
                        End If
                        ' InStr is 1-based and CloseTag points at the space of " /img>", so adding
                        ' 6 covers the closing marker. For "<rtf img a.jpg /img>" at position 1,
                        ' CloseTag is 15 and the length is 15 - 1 + 6 = 20, the whole tag.
                        ImgCode = Mid(rtbChapter.Text, OpenTag, (CloseTag - OpenTag + 6))
                        ImgFile = Replace(ImgCode, "\\", "\")
                        ImgFile = Replace(ImgFile, "<rtf img ", "")
                        ImgFile = Replace(ImgFile, " /img>", "")
                        ' Check if file is okay
                        If Not clsShared.cFile.FileExists(ImgFile) Then
                            ' A path not found as written is tried again relative to the project
                            ' folder.
                            ImgFile = System.IO.Path.Combine(cProject.ProjectPath, ImgFile)
                        End If

                        If Not clsShared.cFile.FileExists(ImgFile) Then
                            ' The missing file is only reported. Loading then fails, and the tag
                            ' is deleted without a picture.
                            MsgBox(ImgFile & " not found")
                        End If
                        Try
                            fileImage = Image.FromFile(ImgFile)
                        Catch ex As Exception
                            fileImage = Nothing
                        End Try

                        ' The 1-based InStr position is converted to the 0-based selection start.
                        rtbChapter.Select(OpenTag - 1, ImgCode.Length)
                        If fileImage Is Nothing Then
                            rtbChapter.SelectedText = ""
                        Else
                            ' The picture is pasted through the system clipboard, so whatever the
                            ' user had copied is replaced.
                            Clipboard.Clear()
                            Clipboard.SetImage(fileImage)
                            rtbChapter.SelectionAlignment = HorizontalAlignment.Center
                            rtbChapter.Paste()
                        End If

                    End If
                Loop Until OpenTag = 0
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Turns "&lt;rtf url Desc||Address /url&gt;" tags in the raw RTF string into hyperlink fields,
    ''' then loads the result back into the box once at the end.
    ''' </summary>
    Private Sub InsertURLS(ByRef rtbChapter As RichTextBox)
        '<rtf url \\..\images\cover.jpg /url>
        Try
            If rtbChapter.Text.Contains("<rtf url ") Then
                Dim OpenTag As Integer
                Dim CloseTag As Integer
                Dim UrlCode As String
                Dim fileURL As String
                Dim newURLCode As String
                Dim thisRTF As String = rtbChapter.Rtf

                Do
                    OpenTag = InStr(thisRTF, "<rtf url", CompareMethod.Text)
                    If OpenTag > 0 Then
                        CloseTag = InStr(OpenTag, thisRTF, " /url>", CompareMethod.Text)
                        If CloseTag = 0 Then
                            MsgBox("RTF URL tag left open")
                            Exit Sub
                        End If
                        UrlCode = Mid(thisRTF, OpenTag, (CloseTag - OpenTag + 6)).Trim
                        fileURL = Replace(UrlCode, "<rtf url ", "")
                        fileURL = Replace(fileURL, " /url>", "")
                        ' A leading backslash-word, such as an RTF control word carried into the
                        ' tag, is dropped up to and including the first space.
                        If fileURL.StartsWith("\") Then fileURL = Mid(fileURL, InStr(fileURL, " ") + 1)
                        newURLCode = HyperlinkToRtf(fileURL)

                        ' Replaces every copy of the tag. When HyperlinkToRtf returns empty
                        ' because "||" is missing, the tag is simply removed, so the loop still
                        ' advances.
                        thisRTF = Replace(thisRTF, UrlCode, newURLCode)

                    End If
                Loop Until OpenTag = 0
                rtbChapter.Rtf = thisRTF
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Adds RTF at the end of the document. Mono's SelectedRtf fails where the selection stands
    ''' before the last line break, and on empty RTF (which adds nothing), so the selection goes to
    ''' the very end first.
    ''' </summary>
    Private Sub AppendRtf(fRT As RichTextBox, RTF As String)
        fRT.Select(fRT.TextLength, 0)
        If RTF <> "" Then fRT.SelectedRtf = RTF
    End Sub

    Private Function ChapterFileName(Title As String) As String
        Dim Name As String = Title
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            Name = Name.Replace(c, "_"c)
        Next
        Return Name
    End Function

    ''' <summary>
    ''' Scenes without specific export conditions always pass. Otherwise the flag for the current
    ''' mode decides. For example, a scene with ExportWhenRTF set but ExportWhenRTFChapters clear
    ''' appears in single-file exports only.
    ''' </summary>
    Private Function PassesExportFilters(Scene As yW5Lib.clsScene, ByChapter As Boolean) As Boolean
        Dim boolOK As Boolean = False
        If Not Scene.ExportCondSpecific Then
            boolOK = True
        Else
            If ByChapter And Scene.ExportWhenRTFChapters Then
                boolOK = True
            ElseIf Not ByChapter And Scene.ExportWhenRTF Then
                boolOK = True
            End If
        End If
        Return boolOK
    End Function

    ''' <summary>
    ''' Each pass replaces one marker with the page-break RTF. The loop ends when no exact-case
    ''' marker is left in the text.
    ''' </summary>
    Private Sub ReplaceBreaks(ByRef fRT As RichTextBox)
        Dim BreakString As String = "<RTFBRK>"
        Dim BreakPosn As Integer

        Do While fRT.Text.Contains(BreakString)
            BreakPosn = fRT.Find(BreakString)
            fRT.Select(BreakPosn, Len(BreakString))
            fRT.SelectedRtf = RTFPageBreak
        Loop

        BreakString = "[pb]"

        Do While fRT.Text.Contains(BreakString)
            BreakPosn = fRT.Find(BreakString)
            fRT.Select(BreakPosn, Len(BreakString))
            fRT.SelectedRtf = RTFPageBreak
        Loop
    End Sub
    Private Sub ClearBlankLines(ByRef fRT As RichTextBox)
        'When converting <Bold> and <Ital> tags to RTF, a deadspace is introduced
        'between blocks of text and between new paragraphs.
        'This deadspace constitues extraneous blank lines at the end of one paragraph
        'and the beginning of the next
        'We remove the deadspace by removing any such lines
        Dim strRTF As String = fRT.Rtf
        ' Removes any line of the RTF source that holds only "\par". For example, "text" CRLF
        ' "\par" CRLF "more" becomes "text" CRLF "more".
        strRTF = Replace(strRTF, vbCrLf & "\par" & vbCrLf, vbCrLf)
        fRT.Rtf = strRTF
    End Sub
    Private Sub ClearTex(ByRef fRT As RichTextBox)
        Dim Opening As String = "<TEX "
        Dim Closing As String = " /TEX>"
        ClearUnwanted(fRT, Opening, Closing)
    End Sub
    Private Sub ClearHTM(ByRef fRT As RichTextBox)
        Dim Opening As String = "<HTM "
        Dim Closing As String = "/HTM>"
        ClearUnwanted(fRT, Opening, Closing)
    End Sub
    ''' <summary>
    ''' Removes each span from OpenTag through CloseTag, markers included. Both searches start from
    ''' the top, so each pass deletes the first span. The loop stops early when the first closing
    ''' marker is not after the first opening one, which leaves the remaining spans in place.
    ''' </summary>
    Private Sub ClearUnwanted(ByRef fRT As RichTextBox, OpenTag As String, CloseTag As String)
        Dim OpenPosn As Integer
        Dim ClosePosn As Integer
        ' Upper-casing the text lets the upper-case tag match any casing. RichTextBox.Find without
        ' MatchCase is also case-insensitive.
        Do While fRT.Text.ToUpper.Contains(OpenTag)
            OpenPosn = fRT.Find(OpenTag)
            ClosePosn = fRT.Find(CloseTag)
            If ClosePosn > OpenPosn Then
                fRT.Select(OpenPosn, ClosePosn - OpenPosn + Len(CloseTag))
                fRT.SelectedText = ""
            Else
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Builds an RTF HYPERLINK field from "Desc||Address". Text after a second "||" is ignored.
    ''' </summary>
    Private Function HyperlinkToRtf(strCode As String) As String
        Dim Bits As String()
        Dim Desc As String = ""
        Dim URL As String = ""
        Dim Template As String
        Dim RTF As String

        If Not strCode.Contains("||") Then Return ""

        Bits = Split(strCode, "||")
        Desc = Bits(0).Trim
        URL = Bits(1).Trim

        ' Backslashes in the address are doubled so they stay literal inside the RTF field
        ' instruction. Doubled backslashes in the description are collapsed back to single ones.
        Desc = Replace(Desc, "\\", "\")
        URL = Replace(URL, "\", "\\")

        Template = "{\*\generator Riched20 10.0.17134}\viewkind4\uc1 " _
            & "\pard\hyphpar0\widctlpar {\kerning1\f0\fs24\lang3081{\field{\*\fldinst{HYPERLINK ""$URL"" }}" _
            & "{\fldrslt{\ul\cf1\cf2\ul\lang255 $Text}}}}"

        ' Both placeholders are replaced in every occurrence, with case-sensitive matching.
        RTF = Replace(Replace(Template, "$URL", URL, 1, -1, CompareMethod.Binary), "$Text", Desc, 1, -1, CompareMethod.Binary)
        Return RTF

    End Function

End Class
