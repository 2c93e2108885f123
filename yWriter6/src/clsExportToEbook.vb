' Exports a project's chapters to HTML for e-books and can then turn that HTML into mobi and epub
' books with the external ebook-convert tool. ExportToEbook picks the chapters and the output
' file: all chapters, each saved preset in turn, or one choice from the chapter picker. It passes
' each set of chapter IDs to DoExport. DoExport walks the chapters, converts each exported scene's
' RTF to HTML through DoConversion, and writes either one whole-book file or one file per chapter.
' When conversion is asked for, ConvertToEpub reads that HTML back, builds mobi and epub variants
' with their variables filled in, and runs a batch file per format; the cProject, RunCalibre and
' ExporterName fields must be set by ExportToEbook before these later steps read them.
Imports SJVars.clsShared
Imports BelroZa.XMLClasses

Public Class clsExportToEbook

    ''' <summary>
    ''' Converter DoConversion uses for every scene, so RTF-to-HTML settings come from the shared
    ''' cLog and cSettings.
    ''' </summary>
    Dim RTFToText As New Lorbeto.clsRTF(cLog, cSettings)
    ''' <summary>
    ''' Wraps each conversion in DoConversion: PreserveHtml runs on the RTF before RtfToHTML and
    ''' RestoreHtml on its result afterwards.
    ''' </summary>
    Private cPreserve As New yW5Lib.clsPreserveHTM
    ''' <summary>
    ''' Set per preset or from the picker; only when True does ExportToEbook call ConvertToEpub
    ''' after a successful export.
    ''' </summary>
    Private RunCalibre As Boolean = False
    ''' <summary>
    ''' Profile name that ConvertToEpub turns into a settings file name through
    ''' clsEpub.CreateFilenameFromExportName.
    ''' </summary>
    Private ExporterName As String = ""
    ''' <summary>
    ''' Replaced and reloaded on every ConvertToEpub call; it supplies the metadata options on the
    ''' converter command line.
    ''' </summary>
    Private cExporter As Lorbeto.clsSettings
    ''' <summary>
    ''' Assigned first in ExportToEbook; DoExport and ConvertToEpub read it, so they rely on that
    ''' call having run.
    ''' </summary>
    Private cProject As yW5Lib.clsProject

    ''' <summary>
    ''' Count is the 1-based position among the selected chapters and Total is the number of
    ''' selected IDs.
    ''' </summary>
    Public Event Progress(ProgressString As String, Count As Long, Total As Long)
    ''' <summary>
    ''' Inserted by DoConversion wherever a scene contains the [pb] marker.
    ''' </summary>
    Private strPageBreak As String = "<h2 class='pagebreak'> &nbsp; </h2>" 'no formatting here

    ''' <summary>
    ''' Chooses the chapters and the target path in one of three ways, exports, then opens the
    ''' output folder or file only when the steps succeed.
    ''' </summary>
    Public Sub ExportToEbook(ProjectClass As yW5Lib.clsProject, AskForOutputFile As Boolean, AskWhichChapters As Boolean, ToSingleFiles As Boolean)
        cProject = ProjectClass
        ' A project with no chapters produces no file and no dialog.
        If cProject.ChapterCount = 0 Then Exit Sub
        Dim WriterFile As String = "", ColIDs As New clsCollection(Of Integer)
        If AskWhichChapters = False Then
            ColIDs = cProject.AllChapterIDs
            WriterFile = IO.Path.Combine(cProject.ExportFolder, cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)) & ".html")
            ' The dialog starts in the project's Export subfolder; its last argument is True when
            ' the OverwriteExport setting is False.
            If AskForOutputFile Then WriterFile = cFileSel.GetOutputFilename("Enter a filename", IO.Path.Combine(cProject.ProjectPath, "Export"), cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)) & ".html", "*.HTML", cSettings.sGet("OverwriteExport", False) = False)
            ' An empty filename skips both the export and the opening of results.
            If WriterFile.Length > 0 Then
                If DoExport(WriterFile, ToSingleFiles, ColIDs, AskForOutputFile) = True Then
                    ' The folder is opened before the file, and neither is opened if DoExport
                    ' returned False.
                    cFile.RunFile(cFile.PathOnly(WriterFile))
                    cFile.RunFile(WriterFile)
                End If
            End If
        Else
            ' Picker set up for e-books: printer, tag and VP filters hidden, preset and mobi/epub
            ' choices enabled.
            Dim frmPick As New frmPickChapters(cProject)
            frmPick.HidePrinterSelect()
            frmPick.HideTagFilter()
            frmPick.HideVPFilter()
            frmPick.EnableAllPresets()
            frmPick.EnableMobiEpubSelect()
            frmPick.ShowDialog()
            If frmPick.Cancelled = False Then
                If frmPick.optAllPresets.Checked Then
                    ' Each preset runs a full export of its own; WriterFile, RunCalibre and
                    ' ExporterName are overwritten on each pass.
                    For Each Preset As yW5Lib.clsExport In cProject.cExports
                        WriterFile = Preset.Filename
                        ' A non-empty ImageFile marks the preset for conversion and doubles as the
                        ' exporter profile name.
                        If Preset.ImageFile <> "" Then
                            RunCalibre = True
                            ExporterName = Preset.ImageFile
                        Else
                            RunCalibre = False
                        End If
                        ' A preset without a filename falls back to the project file's name; one
                        ' named "Draft" becomes Draft.html inside the export folder.
                        If WriterFile = "" Then
                            WriterFile = IO.Path.Combine(cProject.ExportFolder, cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)) & ".html")
                        Else
                            WriterFile = IO.Path.Combine(cProject.ExportFolder, WriterFile & ".html")
                        End If
                        ' Chapters come from the preset's semicolon-separated ID list, with the
                        ' picker's WithUnused choice applied.
                        ColIDs = cProject.SelectedChapterIDs(Preset.ChIDsSemiColonSeparated, frmPick.WithUnused)
                        If DoExport(WriterFile, ToSingleFiles, ColIDs, AskForOutputFile) = True AndAlso RunCalibre = True Then
                            Dim DoMobi As Boolean = False
                            Dim DoEpub As Boolean = False
                            ' The presence of mobi or epub in the tags picks the formats; with
                            ' neither, ConvertToEpub logs and returns False.
                            If Preset.Tags.Contains("mobi") Then DoMobi = True
                            If Preset.Tags.Contains("epub") Then DoEpub = True
                            ConvertToEpub(WriterFile, ExporterName, DoMobi, DoEpub)
                        End If
                    Next
                    ' After the loop WriterFile holds the last preset's path, so only that folder
                    ' is opened; with no presets it stays empty and nothing opens.
                    If WriterFile.Length > 0 Then
                        cFile.RunFile(cFile.PathOnly(WriterFile))
                    End If
                Else 'export using a selected preset
                    ' Single-choice path: conversion flag, profile and filename all come from the
                    ' picker.
                    RunCalibre = frmPick.RunCalibre
                    ExporterName = frmPick.EbookProfileName
                    WriterFile = frmPick.PickedFilename
                    If WriterFile = "" Then
                        WriterFile = IO.Path.Combine(cProject.ExportFolder, cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)) & ".html")
                    Else
                        WriterFile = IO.Path.Combine(cProject.ExportFolder, WriterFile & ".html")
                    End If
                    If WriterFile.Length = 0 Then Exit Sub
                    ColIDs = frmPick.PickedIDs
                    If DoExport(WriterFile, ToSingleFiles, ColIDs, AskForOutputFile) = True Then
                        If RunCalibre = True Then 'need to convert to epub or mobi
                            ' When converting, only the folder is opened, and only if
                            ' ConvertToEpub returned True.
                            If ConvertToEpub(WriterFile, ExporterName, frmPick.chkExportMobiFormat.Checked, frmPick.chkExportEpubFormat.Checked) Then
                                cFile.RunFile(cFile.PathOnly(WriterFile))
                            End If
                        Else
                            ' Without conversion the HTML file and then its folder are opened.
                            cFile.RunFile(WriterFile)
                            cFile.RunFile(cFile.PathOnly(WriterFile))
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True once the HTML is written, False for an empty filename or any exception. colIDs
    ''' is only read here.
    ''' </summary>
    Private Function DoExport(Filename As String, ToSingleFiles As Boolean, ByRef colIDs As clsCollection(Of Integer), AskForOutputFile As Boolean) As Boolean
        Try
            Dim scIn As yW5Lib.clsScene
            Dim SetDesc As String, strText As String
            ' Used only to parse RTF: scene RTF is loaded into it, then its Rtf and Text are read
            ' back.
            Dim TextBox As New RichTextBox
            Dim FontName = cSettings.sGet("EditorFontName", "Segoe UI")
            Dim FontSize As Single = cSettings.sGet("EditorFontSize", 10)
            Dim SceneTextExported As Boolean, NotFirstScene As Boolean

            ' The project's divider is centred for whole-book output; per-chapter output replaces
            ' it below.
            Dim BeforeChapterTitle As String, AfterChapterTitle As String,
                strChapterTitle As String = "", SceneDivider As String = "<center>" & cProject.HtmlSceneDivider & "</center>"

            ' Returning here, before BusyMouse, leaves the cursor unchanged.
            If Filename = "" Then Return False
            cSubs.BusyMouse()

            AfterChapterTitle = ""
            BeforeChapterTitle = ""
            Dim SingleFileCollector As New System.Text.StringBuilder
            ' Marker inside BeforeChapterTitle; each use swaps it for a title followed by " by "
            ' and the author.
            Dim HtmlTitle As String = "@@#$TITLE$#@@" 'will be replaced later
            BeforeChapterTitle = My.Resources.Resources.HtmlHead & vbNewLine
            ' Every "utf-8" in the head template is replaced with the project's encoding when one
            ' is set.
            If cProject.HtmlEncoding <> "" Then BeforeChapterTitle = Replace(BeforeChapterTitle, "utf-8", cProject.HtmlEncoding)
            BeforeChapterTitle &= "<TITLE>" & HtmlTitle & "</TITLE>" & vbNewLine
            BeforeChapterTitle &= My.Resources.Resources.CSSEbook & vbNewLine
            BeforeChapterTitle &= "</HEAD>" & vbNewLine
            BeforeChapterTitle &= "<BODY>" & vbNewLine

            AfterChapterTitle = "</BODY>" & vbNewLine
            AfterChapterTitle &= "</HTML>" & vbNewLine

            ' Whole-book mode writes the head once, titled with the project title.
            If ToSingleFiles = False Then SingleFileCollector.AppendLine(Replace(BeforeChapterTitle, HtmlTitle, cHtml.TextToHtmlConst(cProject.Title) & " by " & cHtml.TextToHtmlConst(cProject.AuthorName)))

            ' Per-chapter files separate scenes with two line breaks instead of the project
            ' divider.
            If ToSingleFiles Then
                SceneDivider = "<br /><br />"
            End If

            Dim TotalToConvert As Integer = colIDs.Count

            Dim ChapterCount As Integer = 0

            ' Output follows the project's chapter order, not the order of colIDs; IDs not in the
            ' project are simply never matched.
            For Each ChIn As yW5Lib.clsChapter In cProject.Chapters
                If colIDs.Contains(ChIn.ID) Then
                    ' Counts every selected chapter, including ones skipped below, so progress
                    ' still advances for them.
                    ChapterCount += 1
                    SceneTextExported = False
                    RaiseEvent Progress(ChIn.Title, ChapterCount, TotalToConvert)
                    NotFirstScene = False
                    ' Unused chapters and non-normal chapter types add nothing and, in per-chapter
                    ' mode, get no file.
                    If Not ChIn.Unused And ChIn.Type = yW5Lib.ChapterTypes.ChapterNormal Then
                        If ToSingleFiles Then SingleFileCollector.AppendLine(Replace(BeforeChapterTitle, HtmlTitle, cHtml.TextToHtmlConst(ChIn.Title) & " by " & cHtml.TextToHtmlConst(cProject.AuthorName)))
                        ' Per-chapter name: spaces removed and bad characters stripped, so
                        ' "Chapter One" gives ChapterOne.html beside Filename.
                        Dim WriterFile As String = IO.Path.Combine(cFile.PathOnly(Filename), cFile.StripBadFileChar(Replace(ChIn.Title, " ", "")) & ".html")
                        ' "@#" must be tested before "@": "@#" gives no heading, "@" a blank
                        ' heading, any other title its HTML-escaped text.
                        If ChIn.Title.StartsWith("@#") Then
                            strChapterTitle = ""
                        ElseIf ChIn.Title.StartsWith("@") Then
                            strChapterTitle = "<p class='chapter'>&nbsp;</p>"
                        Else
                            strChapterTitle = "<p class='chapter'>" & cHtml.TextToHtmlConst(ChIn.Title) & "</p>"
                        End If
                        For Z As Integer = 1 To ChIn.SceneCount
                            scIn = cProject.SceneByChID(ChIn.ID, Z)
                            If scIn.Unused = False Then
                                Try
                                    ' If variable parsing throws, the raw scene text is used,
                                    ' loaded as RTF when it is RTF and as plain text otherwise.
                                    TextBox.Rtf = modSubs.RTFWithParsedVars(cProject, scIn, modVariables.eFinalExportType.Ebook)
                                Catch ex As Exception
                                    If clsRTF.IsRTF(scIn.TextRTF) Then TextBox.Rtf = scIn.TextRTF Else TextBox.Text = scIn.TextRTF
                                End Try
                                strText = TextBox.Rtf
                                ' Scenes whose plain text starts with "<tex>", in any case, are
                                ' left out.
                                If TextBox.Text.ToLower.StartsWith("<tex>") Then
                                    SceneTextExported = False
                                ElseIf PassesExportFilters(scIn) = False Then
                                    SceneTextExported = False
                                Else
                                    SceneTextExported = True
                                    SetDesc = DoConversion(strText)

                                    ' An empty result writes nothing; the chapter heading is
                                    ' written just before the first non-empty scene, so a chapter
                                    ' with no exported text gets no heading.
                                    If SetDesc <> "" Then
                                        If NotFirstScene = False Then
                                            SingleFileCollector.AppendLine(strChapterTitle)
                                            NotFirstScene = True
                                        End If
                                        ' Removes every "[/h1]" left in the converted scene.
                                        SetDesc = Replace(SetDesc, "[/h1]", "")
                                        SingleFileCollector.AppendLine(SetDesc)
                                        ' The divider goes after a scene only when the next scene
                                        ' is used, passes the filters and is not AppendToPrevious;
                                        ' the "<tex>" test is not repeated for that next scene.
                                        If SceneTextExported AndAlso Z < ChIn.SceneCount Then
                                            Dim scNext As yW5Lib.clsScene = cProject.SceneByChID(ChIn.ID, Z + 1)
                                            If scNext.Unused = False And PassesExportFilters(scNext) Then
                                                If scNext.AppendToPrevious = False Then 're: scene page breaks
                                                    SingleFileCollector.AppendLine("")
                                                    SingleFileCollector.AppendLine(SceneDivider)
                                                    SingleFileCollector.AppendLine("")
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' Closes and writes the chapter file, then empties the builder so the next
                        ' chapter starts from its own head.
                        If ToSingleFiles Then
                            SingleFileCollector.AppendLine(AfterChapterTitle)
                            cFile.WriteAsciiForced(WriterFile, SingleFileCollector.ToString)
                            SingleFileCollector.Length = 0
                        End If

                    End If
                End If
            Next
            ' Whole-book mode writes the single file once, after all chapters.
            If ToSingleFiles = False Then
                SingleFileCollector.AppendLine(AfterChapterTitle)
                cFile.WriteAsciiForced(Filename, SingleFileCollector.ToString)
            End If
            cSubs.NormalMouse()
            Return True
        Catch ex As Exception
            ' Any failure restores the cursor, logs the exception and returns False; chapter files
            ' already written stay on disk.
            cSubs.NormalMouse()
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns "" for empty input or any exception. Otherwise it returns the HTML with trailing
    ''' line breaks removed, preserved HTML restored and [pb] expanded, trimmed.
    ''' </summary>
    Public Function DoConversion(strRTF As String) As String
        DoConversion = ""
        Try
            If strRTF.Length = 0 Then
                Return ""
            Else
                cPreserve.PreserveHtml(strRTF)
                DoConversion = RTFToText.RtfToHTML(strRTF, True)
                cText.RemoveCRLFFromEnd(DoConversion)
                cPreserve.RestoreHtml(DoConversion)
                ' Runs after RestoreHtml, so page-break markers are expanded in the final HTML.
                DoConversion = Replace(DoConversion, "[pb]", strPageBreak)
                Try
                    DoConversion = DoConversion.Trim
                Catch ex As Exception
                    DoConversion = ""
                End Try
            End If
        Catch

        End Try
    End Function

    ''' <summary>
    ''' A scene fails only when ExportCondSpecific is True and ExportWhenHTML is False; every other
    ''' combination passes.
    ''' </summary>
    Private Function PassesExportFilters(Scene As yW5Lib.clsScene) As Boolean
        PassesExportFilters = False
        If Scene.ExportCondSpecific = False Then PassesExportFilters = True
        If Scene.ExportWhenHTML = True Then PassesExportFilters = True
    End Function


    ''' <summary>
    ''' Returns False when no format is chosen, the converter is missing or anything throws; True
    ''' once the chosen batch files have been run.
    ''' </summary>
    Private Function ConvertToEpub(InputFile As String, ExporterName As String, DoMobi As Boolean, DoEpub As Boolean) As Boolean
        Try
            ' Checked first, so no intermediate files are written when there is nothing to build.
            If DoEpub = False And DoMobi = False Then
                cLog.AddAction("In ConvertToEpub, neither Mobi nor Epub were selected. Nothing to do.", "", "")
                Return False
            End If
            Dim RTFToText As New Lorbeto.clsRTF(cLog, cSettings)
            Dim Exporter As String = clsEpub.CreateFilenameFromExportName(ExporterName)
            ' Intermediate HTML copies sit beside the input, named with _mobi and _epub before the
            ' extension.
            Dim OutFileMobi As String = cFile.FileWithoutExt(InputFile) & "_mobi." & cFile.ExtOnly(InputFile)
            Dim OutFileEpub As String = cFile.FileWithoutExt(InputFile) & "_epub." & cFile.ExtOnly(InputFile)

            ' A fresh settings object is made on each call and filled from the profile's settings
            ' file.
            cExporter = New Lorbeto.clsSettings(cLog)

            cExporter.LoadSettings(Exporter)

            ' ebook-convert.exe (ebook-convert where the system is not Windows) must be in the
            ' configured CalibrePath folder. If it is not, the problem is logged and nothing is built.
            Dim CalibrePath As String = IO.Path.Combine(cSettings.sGet("CalibrePath", ""), "ebook-convert" & If(IO.Path.DirectorySeparatorChar = "\"c, ".exe", ""))
            If cFile.FileExists(CalibrePath) = False Then
                cLog.AddAction(CalibrePath & " not found. Please specify path to Calibre.", "", "")
                Return False
            End If

            Dim strRooney As String = "", strNoonan As String = "", strDunn As String = ""

            ' strNoonan becomes the mobi copy, with [epub_ … ] content stripped, and strDunn the
            ' epub copy, with [mobi_ … ] stripped.
            cFile.ReadUnicodeForced(InputFile, strRooney)
            strNoonan = strRooney
            cHtml.StripBetweenTags(strNoonan, "[epub_", "]")
            strDunn = strRooney
            cHtml.StripBetweenTags(strDunn, "[mobi_", "]")

            Dim strV1 As String
            ' Global variables come first, so when a title exists globally and in the project, the
            ' global value replaces every match and the project one finds nothing left.
            Dim colVars As New Collection
            For Each sVar As yW5Lib.clsVar In cVarsGlobal
                colVars.Add(sVar)
            Next
            For Each sVar As yW5Lib.clsVar In cProject.cVars
                colVars.Add(sVar)
            Next

            ' First pass fills format-specific variables: mobi_ ones into the mobi copy, epub_
            ' ones into the epub copy, with titles matched without regard to case.
            For Each var As yW5Lib.clsVar In colVars
                strV1 = "[" & var.Title & "]"
                If var.Title.ToLower.StartsWith("mobi_") Then
                    strNoonan = Replace(strNoonan, strV1, RTFToText.RtfToTxt(var.DescText), 1, -1, CompareMethod.Text)
                End If
                If var.Title.ToLower.StartsWith("epub_") Then
                    strDunn = Replace(strDunn, strV1, RTFToText.RtfToTxt(var.DescText), 1, -1, CompareMethod.Text)
                End If
            Next

            ' Second pass fills every remaining variable in both copies, again ignoring case; text
            ' and RTF descriptions are inserted as plain text.
            For Each var As yW5Lib.clsVar In colVars
                strV1 = "[" & var.Title & "]"
                strNoonan = Replace(strNoonan, strV1, RTFToText.RtfToTxt(var.DescText), 1, -1, CompareMethod.Text)
                strDunn = Replace(strDunn, strV1, RTFToText.RtfToTxt(var.DescText), 1, -1, CompareMethod.Text)
            Next

            ' These two files are the inputs that the batch commands below pass to the converter.
            cFile.WriteUnicodeForced(OutFileMobi, strNoonan)
            cFile.WriteUnicodeForced(OutFileEpub, strDunn)

            Dim exportString = New System.Text.StringBuilder()
            Dim StrMobiCommand As String = ""
            Dim StrEpubCommand As String = ""

            ' Quoting happens after the existence check, which needs the bare path.
            CalibrePath = cText.AddDoubleQuotes(CalibrePath)

            ' Command layout: converter, input copy, then the output .mobi placed beside the
            ' input, followed by the options added below.
            If DoMobi Then
                StrMobiCommand = CalibrePath & " "
                StrMobiCommand &= cText.AddDoubleQuotes(OutFileMobi) & " "
                StrMobiCommand &= cText.AddDoubleQuotes(cFile.FileWithoutExt(InputFile) & ".mobi") & " "
            End If
            If DoEpub Then
                StrEpubCommand = CalibrePath & " "
                StrEpubCommand &= cText.AddDoubleQuotes(OutFileEpub) & " "
                StrEpubCommand &= cText.AddDoubleQuotes(cFile.FileWithoutExt(InputFile) & ".epub") & " "
            End If

            ' Options shared by both formats, each from the exporter settings with a fallback
            ' value when the setting is absent.
            exportString.Append(" --title=" & cText.AddDoubleQuotes(cExporter.sGet("Title", "The Book Title")))
            exportString.Append(" --title-sort=" & cText.AddDoubleQuotes(cExporter.sGet("TitleSort", "Book Title,The")))
            exportString.Append(" --authors=" & cText.AddDoubleQuotes(cExporter.sGet("Author", "First Last")))
            exportString.Append(" --author-sort=" & cText.AddDoubleQuotes(cExporter.sGet("AuthorSort", "Last,First")))
            exportString.Append(" --publisher=" & cText.AddDoubleQuotes(cExporter.sGet("Publisher", "")))
            ' Double quotes in the blurb are escaped with a backslash before the value is wrapped
            ' in quotes.
            exportString.Append(" --comments=" & cText.AddDoubleQuotes(Replace(cExporter.sGet("Blurb", ""), """", "\""")) & " ")
            ' PubDate falls back to today's date and is always formatted yyyy-MM-dd.
            exportString.Append(" --pubdate=" & cText.AddDoubleQuotes(Format(cExporter.sGet("PubDate", Now.Date), "yyyy-MM-dd")) & " ")
            exportString.Append("--cover=" & cText.AddDoubleQuotes(cExporter.sGet("CoverFile", "")) & " ")
            exportString.Append("--language=" & cText.AddDoubleQuotes(cExporter.sGet("Language", "English")) & " ")
            exportString.Append("--series=" & cText.AddDoubleQuotes(cExporter.sGet("SeriesName", "")) & " ")
            exportString.Append("--series-index=" & cText.AddDoubleQuotes(cExporter.sGet("SeriesNumber", "")) & " ")
            exportString.Append("--tags=" & cText.AddDoubleQuotes(cExporter.sGet("Tags", "")) & " ")

            ' Mobi adds its own ISBN and extra parameters, defaulting to
            ' clsEpub.strDefaultMobiParam, then runs a batch file in DATAPATH and waits for it, so
            ' mobi finishes before epub starts.
            If DoMobi Then
                Dim exportStringMobi = New System.Text.StringBuilder()
                exportStringMobi.Append(exportString.ToString)
                exportStringMobi.Append(" --isbn=" & cText.AddDoubleQuotes(cExporter.sGet("MobiISBN", "")) & " ")
                exportStringMobi.Append(cExporter.sGet("MobiParam", clsEpub.strDefaultMobiParam) & " ")
                exportStringMobi.AppendLine()

                StrMobiCommand &= exportStringMobi.ToString()
                Dim tempBatMobi As String = IO.Path.Combine(DATAPATH, "ConvertToMobi.bat")
                cFile.WriteTextFile(tempBatMobi, StrMobiCommand, False)
                cFile.RunFileWithWait(tempBatMobi, Nothing)
            End If

            ' Epub is built the same way with its own ISBN, parameters and batch file.
            If DoEpub Then
                Dim exportStringEpub = New System.Text.StringBuilder()
                exportStringEpub.Append(exportString.ToString)
                exportStringEpub.Append(" --isbn=" & cText.AddDoubleQuotes(cExporter.sGet("EpubISBN", "")) & " ")
                exportStringEpub.Append(cExporter.sGet("EpubParam", clsEpub.strDefaultEpubParam) & " ")
                exportStringEpub.AppendLine()

                StrEpubCommand &= exportStringEpub.ToString()
                Dim tempBatEpub As String = IO.Path.Combine(DATAPATH, "ConvertToEpub.bat")
                cFile.WriteTextFile(tempBatEpub, StrEpubCommand, False)
                cFile.RunFileWithWait(tempBatEpub, Nothing)
            End If
            ' True means the batch files ran; the converter's own outcome is not read here.
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try
    End Function

End Class
