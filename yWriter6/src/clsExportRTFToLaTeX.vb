' Builds a LaTeX document from a project's chapters and scenes and writes it to a .tex file.
' Export reads a header (a project file or the built-in resource), adds author, title and document
' start, then walks the chapters in order, deciding where \mainmatter begins and writing chapter
' commands, scene separators and converted scene text. Scene RTF goes through PreserveTex,
' NewCleanRTF and ParseTex in that order: inline TeX snippets are swapped for numbered
' placeholders kept in colTex, the rest is escaped and converted, and the snippets are put back
' verbatim. Errors inside Export are logged and execution resumes at the next statement.
Imports BelroZa
Imports SJVars.clsShared

Public Class clsExportRTFToLaTeX

    ''' <summary>
    ''' Snippets captured by PreserveTex for one scene; item n matches the placeholder
    ''' "&lt;t!n!&gt;", and each PreserveTex call clears the collection, so ParseTex must run before
    ''' the next scene is preserved.
    ''' </summary>
    Private colTex As New Collection
    Private Const OpenTex As String = "<TEX>"
    Private Const CloseTex As String = "</TEX>"
    ''' <summary>
    ''' The trailing space keeps the inline search from matching the block marker "&lt;TEX&gt;";
    ''' PreserveTex's offsets rely on this being 5 characters and TexInlineEnd being 6.
    ''' </summary>
    Private Const TexInlineStart As String = "<TEX "
    Private Const TexInlineEnd As String = " /TEX>"
    ''' <summary>
    ''' Appended to lines that come from TeX snippets so Export's line loop writes them without
    ''' adding "\par".
    ''' </summary>
    Private Const EOLMarker As String = "[EOL!$]"
    Private cRTF As Lorbeto.clsRTF

    Public Sub New()

        ' cRTF turns scene RTF into bracket-tag markup such as [i]...[/i], which NewCleanRTF then
        ' converts to LaTeX commands.
        cRTF = New Lorbeto.clsRTF(cLog, cSettings)

    End Sub

    ''' <summary>
    ''' With AskWhichChapters False every chapter is exported to the project file's name with a .tex
    ''' extension; with True a chapter picker runs, and cancelling it ends the export without
    ''' writing anything.
    ''' </summary>
    Public Sub Export(cProject As yW5Lib.clsProject, AskWhichChapters As Boolean)

        On Error GoTo ErrHandler

        Dim i, j As Integer
        Dim cSc As yW5Lib.clsScene
        Dim SB As New Text.StringBuilder
        Dim LaTeXHeader As String = ""
        Dim IncludedChIDs As XMLClasses.clsCollection(Of Integer) = New XMLClasses.clsCollection(Of Integer)
        Dim RTB As New RichTextBox
        Dim UseSingleQuotes As Boolean

        UseSingleQuotes = cProject.LatexSingleQuotes
        Dim FontName As String = cSettings.sGet("EditorFontName", "Segoe UI")
        Dim FontSize As Single = cSettings.sGet("EditorFontSize", 10.0!)

        Dim ExportFile As String = cProject.LatexHeaderFile

        If ExportFile = "" Then
            ExportFile = "LaTeXDefaultHeader.txt"
        End If

        ' path not included
        If Not ExportFile.Contains(System.IO.Path.DirectorySeparatorChar) Then
            ' A bare file name is resolved against the project folder, so "LaTeXDefaultHeader.txt"
            ' becomes that name inside cProject.ProjectPath.
            ExportFile = IO.Path.Combine(cProject.ProjectPath, ExportFile)
        End If

        ' A missing header file is not an error: the header embedded in the resources is used
        ' instead and both facts are logged.
        If Not cFile.FileExists(ExportFile) Then
            cLog.AddAction(ExportFile & " not found.", "", "")
            cLog.AddAction("Using default LaTeX header", "", "")
            LaTeXHeader = My.Resources.LatexHeader
        Else
            cLog.AddAction("Using LaTeX header file " & ExportFile, "", "")
            Dim tmp As String = ""
            cFile.ReadTextAuto(ExportFile, tmp, True)
            LaTeXHeader = tmp
        End If

        ExportFile = cFile.FileWithoutExt(cProject.FileWithPath)
        ExportFile &= ".tex"

        If ExportFile = "" Then Exit Sub

        If Not AskWhichChapters Then
            IncludedChIDs = cProject.AllChapterIDs()
        Else
            Dim cPC As New frmPickChapters(cProject)
            cPC.HidePrinterSelect()
            cPC.HideTagFilter()
            cPC.HideVPFilter()
            cPC.ShowDialog()
            If cPC.Cancelled Then
                Exit Sub
            Else
                IncludedChIDs = cPC.PickedIDs
                ' A name from the picker gets ".tex" and is always placed in the project folder;
                ' an empty name falls back to the project file's base name.
                ExportFile = cPC.PickedFilename
                If ExportFile = "" Then
                    ExportFile = IO.Path.Combine(cProject.ProjectPath, cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)) & ".tex")
                Else
                    ExportFile = IO.Path.Combine(cProject.ProjectPath, ExportFile & ".tex")
                End If
            End If
        End If

        ' The header is split on CRLF and blank lines are dropped before it is copied into the
        ' output.
        Dim arrHeaderLines() As String = Split(LaTeXHeader, vbCrLf)

        For Each line In arrHeaderLines
            If line.Trim <> "" Then
                SB.AppendLine(line)
            End If
        Next

        SB.AppendLine("\author{" & cProject.AuthorName & "}")
        SB.AppendLine("\title{" & cProject.Title & "}")

        SB.AppendLine("\begin{document}")
        SB.AppendLine("\frontmatter")

        ' Until this is set, scenes are treated as front matter: each gets a "\newpage", and no
        ' chapter headings or scene separators are written.
        Dim MainMatterStarted As Boolean
        Dim Suppr As Boolean = cProject.LatexSuppressChapterTitles
        Dim sectionStart As Boolean = False
        Dim ScIncluded As Boolean = False

        ' Examine les scènes
        For Each cCh As yW5Lib.clsChapter In cProject.Chapters

            ' Chapters not picked are skipped here but still reach the end-of-front-matter check
            ' below, so \mainmatter is still placed after that chapter even if it was excluded.
            If IncludedChIDs.Contains(cCh.ID) Then

                ' With no end chapter set, or one whose ID no longer exists, \mainmatter is
                ' written once, at the first included chapter.
                If Not MainMatterStarted And (cProject.EndFrontmatterChID = 0 _
                   Or cProject.Chapters.IDUsed(cProject.EndFrontmatterChID) = False) Then

                    SB.AppendLine("\mainmatter")
                    SB.AppendLine("\pagestyle{plain}")
                    MainMatterStarted = True
                End If

                Dim IsPartChapter As Boolean

                IsPartChapter = False

                ' Test if chapter title starts with "@" (=>part chapter)
                If cCh.Title.StartsWith("@") Then IsPartChapter = True

                If cCh.Unused Then
                    ' do nothing
                ElseIf IsEmptyChapter(cProject, cCh) Then
                    ' do nothing
                Else

                    ' Headings are written only in main matter; a title starting with "@" marks a
                    ' part chapter. For example "@Part One" gives "\newpage", while "@Chapter 1"
                    ' gives an untitled "\chapter{}".
                    If MainMatterStarted And cCh.Type = 0 Then
                        ' Starts chapter (except for epigraph)

                        If Not IsPartChapter Then

                            If Suppr Then
                                SB.AppendLine("\chapter{}")
                            Else
                                SB.AppendLine("\chapter{" & cCh.Title & "}")
                            End If

                        ElseIf IsPartChapter And cCh.Title.Contains("Chapter") Then
                            ' we MUST have a chapter to have a part
                            SB.AppendLine("\chapter{}")
                        Else
                            SB.AppendLine("\newpage")
                        End If
                    End If

                    ' Reset per chapter so the first included scene of a chapter never gets a
                    ' separator.
                    ScIncluded = False
                    sectionStart = False

                    For j = 1 To cCh.SceneCount
                        i = cCh.SceneIDByIndex(j)
                        cSc = cProject.SceneByID(i)

                        If Not cSc.Unused Then
                            ' Each scene starts a section only by its own flag.
                            sectionStart = False

                            If MainMatterStarted Then
                                ' A separator needs both an earlier included scene in this chapter
                                ' and a scene that does not append to the previous one. For scenes
                                ' A, B (appends), C: only C gets a separator, and a scene
                                ' following a skipped HTML scene gets none.
                                If ScIncluded Then

                                    ' Test if it's the start of a new major section
                                    If cSc.AppendToPrevious = False Then sectionStart = True

                                End If
                            End If

                            ' The RichTextBox plain text is used only to detect a leading "<TEX>"
                            ' or "<html>" marker and, for raw TeX scenes, as the content itself.
                            Dim RTF As String = RTFWithParsedVars(cProject, cSc, eFinalExportType.Latex)
                            RTB.Rtf = RTF

                            Dim tmp As String = RTB.Text

                            If tmp.StartsWith(OpenTex) Then
                                'Scene content is LaTeX markup directly between <TEX></TEX> tags
                                ScIncluded = True
                                If Not MainMatterStarted Then
                                    SB.AppendLine("\newpage")
                                Else
                                    If sectionStart Then
                                        AddSceneSeparator(cProject.LatexSceneDividerStyle, SB)
                                    End If
                                End If
                                tmp = Mid(tmp, Len(OpenTex) + 1)
                                tmp = Replace(tmp, CloseTex, "")
                                tmp = Replace(tmp, Chr(169), "\copyright")
                                SB.AppendLine(tmp)

                            ElseIf (tmp.ToLower.StartsWith("<html>")) Then
                                'skip: Scene content is HTML denoted by initial <HTML> tags
                                ScIncluded = False

                            ElseIf cSc.ExportCondSpecific = True And cSc.ExportWhenLaTeX = False Then
                                'skip: content contains scene-specific conditional tags, but does not include LaTeX
                                ScIncluded = False
                            Else
                                ' Ordinary scene: text is converted from RTF rather than copied.
                                ScIncluded = True
                                If Not MainMatterStarted Then
                                    SB.AppendLine("\newpage")
                                Else
                                    If sectionStart Then
                                        AddSceneSeparator(cProject.LatexSceneDividerStyle, SB)
                                    End If
                                End If

                                ' Preserve TeX formatting tags for later stripping
                                PreserveTex(RTF)
                                ' PreserveTex must run on the raw RTF first, otherwise the
                                ' backslashes and braces inside TeX snippets would be escaped by
                                ' NewCleanRTF.
                                RTF = NewCleanRTF(RTF)

                                ' Re-ntroduce TeX formatting tags
                                ParseTex(RTF)

                                'Strip other source formatting tags not supported by LaTeX

                                cHtml.StripBetweenTags(RTF, "<htm", "/htm>")
                                cHtml.StripBetweenTags(RTF, "<HTM", "/HTM>")
                                cHtml.StripBetweenTags(RTF, "<RTF", "/RTF>")
                                cHtml.StripBetweenTags(RTF, "<rtf", "/rtf>")
                                cHtml.StripBetweenTags(RTF, "<rtf img", "/img>")
                                cHtml.StripBetweenTags(RTF, "<rtf url", "/url>")

                                cHtml.StripBetweenTags(RTF, "[epub_", "]")
                                cHtml.StripBetweenTags(RTF, "[mobi_", "]")

                                ' Splitting on LF leaves a trailing CR on CRLF lines, which is why
                                ' the marker test below looks for EOLMarker followed by vbCr.
                                Dim arrTempLines() As String = Split(RTF, vbLf)

                                For Each line2 In arrTempLines
                                    If line2.Trim <> "" Then

                                        If line2.Contains(ControlChars.Quote) Then

                                            ' Straight double quotes alternate between opening and
                                            ' closing TeX quotes: say "hi" becomes say ``hi'', or
                                            ' say `hi' when single quotes are chosen for the
                                            ' project.
                                            line2 = cText.ReplaceAlternatingMarkers(line2, ControlChars.Quote, "``", "''")

                                            line2 = Replace(line2, "`` ", "``") ' clean up bug in above

                                            If UseSingleQuotes Then
                                                line2 = Replace(line2, "``", "`")
                                                line2 = Replace(line2, "''", "'")
                                            End If

                                        End If

                                        ' The backslash-space gives a normal interword space after
                                        ' these abbreviations instead of the wider space LaTeX
                                        ' uses after a sentence-ending period.
                                        line2 = Replace(line2, "Mr. ", "Mr.\ ")
                                        line2 = Replace(line2, "Mrs. ", "Mrs.\ ")
                                        line2 = Replace(line2, "Dr. ", "Dr.\ ")
                                        line2 = Replace(line2, "Ms. ", "Ms.\ ")

                                        ' Lines carrying the marker came from a TeX snippet and
                                        ' are written as they are, minus the marker; every other
                                        ' line ends its paragraph with "\par".
                                        If line2.EndsWith(EOLMarker & vbCr) Then
                                            SB.AppendLine(Replace(line2, EOLMarker, ""))
                                        Else
                                            SB.AppendLine(line2 & "\par")
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If

            ' Dans ce cas, on découpe la partie frontPart / MainPart
            If cCh.ID = cProject.EndFrontmatterChID Then
                ' Runs after the chapter's own content, so the configured chapter is the last
                ' front-matter chapter and main matter begins with the next one.
                SB.AppendLine("\mainmatter")
                SB.AppendLine("\pagestyle{plain}")
                MainMatterStarted = True
            End If

        Next

        SB.AppendLine("\end{document}")
        cFile.WriteTextFile(ExportFile, SB.ToString, False)
        cFile.RunFile(cProject.ProjectPath)

        Exit Sub
' Logs the error and resumes at the following statement, so one failing step does not stop the
' rest of the export.
ErrHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub

    ''' <summary>
    ''' Styles 0 to 3 choose a blank, "*", "* * *" or "#" centred heading; any other value writes
    ''' only the heading-style line and no heading.
    ''' </summary>
    Private Sub AddSceneSeparator(SceneDividerStyle As Integer, ByRef SB As Text.StringBuilder)

        SB.AppendLine("\setsubsecheadstyle{\bfseries\centering}")

        Select Case SceneDividerStyle
            Case 0
                SB.AppendLine("\subsection*{ }")
            Case 1
                SB.AppendLine("\subsection*{*}")
            Case 2
                SB.AppendLine("\subsection*{* * *}")
            Case 3
                SB.AppendLine("\subsection*{\#}")
        End Select
    End Sub

    ''' <summary>
    ''' Converts scene RTF to escaped LaTeX text. If any step throws, the original RTF string is
    ''' returned unchanged.
    ''' </summary>
    Private Function NewCleanRTF(RTF As String) As String

        Dim Markup As String = ""

        Try
            Markup = cRTF.RTFToMarkup(RTF)
            Markup = cText.RemoveDblSpaces(Markup)
            Markup = Markup.Trim

            ' Special characters are escaped before the bracket tags are converted, so the braces
            ' added by ConvertMarkupFormatting are not escaped. The "<t!n!>" placeholders contain
            ' none of these characters and come through intact.
            Markup = Replace(Markup, "$", "\$")
            Markup = Replace(Markup, "&", "\&")
            Markup = Replace(Markup, "#", "\#")
            Markup = Replace(Markup, "%", "\%")
            Markup = Replace(Markup, "_", "\_")
            Markup = Replace(Markup, "{", "\{")
            Markup = Replace(Markup, "}", "\}")

            ' Characters with codes 145 to 148 are given a leading backslash.
            Markup = Replace(Markup, Chr(145), "\" & Chr(145))
            Markup = Replace(Markup, Chr(146), "\" & Chr(146))
            Markup = Replace(Markup, Chr(147), "\" & Chr(147))
            Markup = Replace(Markup, Chr(148), "\" & Chr(148))

            ' Guillemets, c-cedilla, the oe ligatures and i-diaeresis are mapped to LaTeX
            ' commands; the trailing space or {} ends the command name.
            Markup = Replace(Markup, "«", "\og ")
            Markup = Replace(Markup, "»", "\fg{} ")
            Markup = Replace(Markup, "ç", "\c ")
            Markup = Replace(Markup, "Œ", "\OE ")
            Markup = Replace(Markup, "œ", "\oe ")
            Markup = Replace(Markup, "ï", "\" & ControlChars.Quote & "i ")

            Markup = Replace(Markup, "...", "\ldots{}")
            ConvertMarkupFormatting(Markup, "[i]", "[/i]", "\emph{", "}")
            ConvertMarkupFormatting(Markup, "[b]", "[/b]", "\textbf{", "}")
            ConvertMarkupFormatting(Markup, "[u]", "[/u]", "\underline{", "}")
            ConvertMarkupFormatting(Markup, "[s]", "[/s]", "\sout{", "}")

            ' Heading tags are removed, matched without regard to case.
            Markup = Replace(Markup, "[h]", "", , , vbTextCompare)
            Markup = Replace(Markup, "[/h]", "", , , vbTextCompare)
            Markup = Replace(Markup, "[h1]", "", , , vbTextCompare)
            Markup = Replace(Markup, "[/h1]", "", , , vbTextCompare)

            ConvertMarkupFormatting(Markup, "[l]", "[/l]", "\raggedright{", "}")
            ConvertMarkupFormatting(Markup, "[r]", "[/r]", "\raggedleft{", "}")
            ConvertMarkupFormatting(Markup, "[c]", "[/c]", "\centering{", "}")


            ' Moves a line break from before a closing brace to after it, so "\emph{word" CRLF "}"
            ' becomes "\emph{word}" CRLF; this repeats because each pass can expose another such
            ' pair. The second loop does the same for bare LF and writes CRLF.
            Do
                Markup = Replace(Markup, vbCrLf & "}", "}" & vbCrLf)
            Loop Until InStr(Markup, vbCrLf & "}") = 0

            Do
                Markup = Replace(Markup, vbLf & "}", "}" & vbCrLf)
            Loop Until InStr(Markup, vbLf & "}") = 0

            ' Closes the gap between a group and following punctuation, for example "\emph{word}
            ' ," becomes "\emph{word},".
            Markup = Replace(Markup, "} ,", "},")
            Markup = Replace(Markup, "} ?", "}?")
            Markup = Replace(Markup, "} '", "}'")
            Markup = Replace(Markup, "} !", "}!")
            Markup = Replace(Markup, "} .", "}.")
            Markup = Replace(Markup, "} ;", "};")

            Return Markup

        Catch ex As Exception
            Return RTF
        End Try

    End Function

    ''' <summary>
    ''' Before the tags are replaced, each line break inside an open/close pair is turned into
    ''' close, break, open, so every LaTeX group opened from these tags is closed on the same line.
    ''' </summary>
    Private Sub ConvertMarkupFormatting(ByRef Markup As String, OpenTag As String, CloseTag As String, _
                                         NewOpenTag As String, NewCloseTag As String)

        cText.ReplaceWithinBlocks(Markup, OpenTag, CloseTag, vbCrLf, CloseTag & vbCrLf & OpenTag)

        ' " [i] " becomes " \emph{", dropping the space that would otherwise start the emphasised
        ' text.
        Markup = Replace(Markup, " " & OpenTag & " ", " " & NewOpenTag)
        Markup = Replace(Markup, OpenTag, NewOpenTag)
        Markup = Replace(Markup, CloseTag, NewCloseTag)

        ' Clean up LaTeX formatting
        Do
            ' One replacement per pass moves an opening command that ends a line to the start of
            ' the next line, repeated until none remain.
            Markup = Replace(Markup, NewOpenTag & vbCrLf, vbCrLf & NewOpenTag, 1)
        Loop Until InStr(Markup, NewOpenTag & vbCrLf) = 0

        Markup = Replace(Markup, vbLf & NewOpenTag & " ", vbLf & NewOpenTag)

        Markup = Replace(Markup, " " & NewOpenTag & " " & ControlChars.Quote, " " & NewOpenTag & ControlChars.Quote)

        ' A space right after an opening command is moved in front of it: "\emph{ word" becomes "
        ' \emph{word".
        Markup = Replace(Markup, NewOpenTag & " ", " " & NewOpenTag)

    End Sub

    ''' <summary>
    ''' Loads the RTF into a RichTextBox (as plain text if it is not valid RTF), replaces each
    ''' "&lt;TEX ... /TEX&gt;" span with a placeholder, stores the inner text in colTex, then writes
    ''' the RTF back so the remaining formatting is kept.
    ''' </summary>
    Private Sub PreserveTex(ByRef RTF As String)

        colTex.Clear()
        Dim rtb As New RichTextBox

        Try
            rtb.Rtf = RTF
        Catch ex As Exception
            rtb.Text = RTF
        End Try

        Dim nString As Integer = 0
        ' Find without a start position searches the whole text; because each found span is
        ' replaced, the next search finds the next remaining span.
        Dim ptr As Integer = rtb.Find(TexInlineStart)

        Do While ptr > -1
            Dim ptr2 As Integer = rtb.Find(TexInlineEnd)
            Dim isOnOwnLine As Boolean = False

            Try
                ' A close marker followed by CR marks a snippet on its own line: the selection is
                ' extended by one to take the CR, and an EOLMarker is added at the end.
                If rtb.Find(" /TEX>" & vbCr, ptr2, RichTextBoxFinds.None) = ptr2 Then
                    ptr2 += 1
                    isOnOwnLine = True
                End If
            Catch ex As Exception

            End Try

            ' A missing close marker gives ptr2 = -1, which ends the loop.
            If ptr2 <= ptr Then Exit Do

            ' The length runs through the 6-character " /TEX>": an opening at 10 and a close at 30
            ' select 26 characters, or 27 with the extra CR.
            rtb.Select(ptr, ptr2 - ptr + 6)

            Dim strTEX As String = rtb.SelectedText

            If strTEX <> "" Then
                nString += 1

                ' Mid from 5 drops "<TEX", and Left drops "/TEX>" (plus the CR when on its own
                ' line); the remaining edge spaces are trimmed.
                strTEX = Mid(strTEX, 5)
                If isOnOwnLine Then
                    strTEX = Left(strTEX, Len(strTEX) - 6)
                Else
                    strTEX = Left(strTEX, Len(strTEX) - 5)
                End If
                strTEX = strTEX.Trim

                ' Each internal LF gets an EOLMarker so every snippet line escapes the "\par" that
                ' Export adds.
                strTEX = Replace(strTEX, vbLf, EOLMarker & vbCrLf)
                If isOnOwnLine = True Then strTEX &= EOLMarker & vbCrLf

                colTex.Add(strTEX)
                rtb.SelectedText = "<t!" & nString & "!>"
            End If

            ptr = rtb.Find(TexInlineStart)
        Loop

        RTF = rtb.Rtf

    End Sub

    Private Sub ParseTex(ByRef RTF As String)

        Dim strTEX As String
        Dim intI As Integer

        For intI = 1 To colTex.Count

            strTEX = colTex(intI)

            ' The closing "!>" keeps "<t!1!>" from matching inside "<t!10!>".
            RTF = Replace(RTF, "<t!" & intI & "!>", strTEX)

        Next
    End Sub

    ''' <summary>
    ''' A chapter with no scenes counts as empty. Scenes starting with "&lt;html&gt;" are not
    ''' checked here, so a chapter made only of them still gets its heading in Export.
    ''' </summary>
    Private Function IsEmptyChapter(cProject As yW5Lib.clsProject, Ch As yW5Lib.clsChapter) As Boolean

        ' Purpose   : Returns True chapter contains no non condition-specific scenes
        '             to be exported

        Dim IncludesExportableContent As Boolean
        Dim cSc As yW5Lib.clsScene
        Dim i, j As Integer
        IncludesExportableContent = False

        ' Are there any scenes contained by this chapter which
        ' are exportable and not scene conditional?
        For j = 1 To Ch.SceneCount
            i = Ch.SceneIDByIndex(j)
            cSc = cProject.SceneByID(i)

            If Not cSc.Unused Then
                If cSc.ExportCondSpecific = False Then
                    IncludesExportableContent = True
                    Exit For
                Else
                    If cSc.ExportWhenLaTeX Then
                        IncludesExportableContent = True
                        Exit For
                    End If
                End If
            End If
        Next

        If IncludesExportableContent Then
            IsEmptyChapter = False
        Else
            IsEmptyChapter = True
        End If

    End Function

End Class
