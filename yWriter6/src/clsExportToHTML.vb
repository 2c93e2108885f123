' Builds one HTML document from the chapters the user picks, then opens it. ExportToHTML first
' asks for chapters through frmPickChapters and then for an output name. It writes a header,
' spacing and a title for each chapter, and then each exported scene converted from RTF to HTML,
' with a centered divider between exported scenes. Scene text passes through the shared cPreserve
' field before and after the RTF conversion, so those two calls have to stay around the
' conversion. Conversion errors and scene exceptions go to the action log, which is written out at
' the end.
Imports System.Text

Public Class clsExportToHTML

    ''' <summary>
    ''' PreserveHtml and RestoreHtml both act on this one instance, so each pair of calls belongs to
    ''' a single scene's pass.
    ''' </summary>
    Dim cPreserve As New yW5Lib.clsPreserveHTM

    Public Sub ExportToHTML(cProject As yW5Lib.clsProject)

        Dim sFontName As String = SJVars.clsShared.cSettings.sGet("EditorFontName", "Segoe UI")
        Dim sFontSize As Single = SJVars.clsShared.cSettings.sGet("EditorFontSize", 10)

        ' With no chapters, the method returns before showing any dialog or file prompt.
        If cProject.ChapterCount = 0 Then
            Exit Sub
        End If
        Try

            Dim intChapterIDs As New BelroZa.XMLClasses.clsCollection(Of Integer)

            Dim cRTF = New Lorbeto.clsRTF(SJVars.clsShared.cLog, SJVars.clsShared.cSettings)
            Dim frmChapters As frmPickChapters = New frmPickChapters(cProject)
            frmChapters.ShowDialog()
            ' Leaving through Exit Sub here also skips the action log write at the end of the
            ' method.
            If frmChapters.Cancelled = True Then
                Exit Sub
            End If
            ' The picked IDs replace the empty collection, and their order sets the order of
            ' chapters in the output.
            intChapterIDs = frmChapters.PickedIDs

            Dim htmp As String
            Dim sceneDivider As String = "<center>" & cProject.HtmlSceneDivider & "</center>"
            Dim sFontStart As String = "<font name='arial' size=+1>"
            ' A justified paragraph holding only a non-breaking space serves as a blank line: nine
            ' go above a normal chapter title and four go below it.
            Dim sFontEnd As String = "<p align='justify'><i>&nbsp;</i></p>"

            Dim cChapter As yW5Lib.clsChapter
            Dim cScene As yW5Lib.clsScene
            Dim cSceneNext As yW5Lib.clsScene
            Dim rtfstring As String = ""
            Dim i As Integer
            Dim sbOut As New System.Text.StringBuilder
            Dim intID As Integer
            Dim sFileName As String

            sFileName = SJVars.clsShared.cFileSel.GetOutputFilename("Enter a filename", cProject.ExportFolder, "Exported Project.html",
                                                          "*.HTML;*.HTM;*.YBHTM", Not SJVars.clsShared.cSettings.sGet("OverwriteExport", False))
            ' Exit Try jumps past the whole Try block to the log write, before the busy cursor is
            ' set, so no file is written.
            If sFileName = "" Then Exit Try

            SJVars.clsShared.cSubs.BusyMouse()

            sbOut.AppendLine("<html><head></head><body>")
            sbOut.AppendLine(sFontStart)

            For Each intID In intChapterIDs

                cChapter = cProject.Chapters.ChapterByID(intID)

                ' If this is an Epub/Mobile html file, tag the beginning of the chapter
                If sFileName.ToLower.EndsWith(".ybhtm") Then sbOut.AppendLine("[pb]")

                ' The "@#" test has to come first, since such titles also start with "@". A title
                ' starting with "@#" gets no heading or spacing, one starting with "@" gets only
                ' an empty chapter paragraph, and any other title gets the spacing and a bold
                ' title.
                If Not cChapter.Title.StartsWith("@#") Then
                    If cChapter.Title.StartsWith("@") Then
                        sbOut.AppendLine("<p class='chapter'>&nbsp;</b></p>")
                    Else
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        ' An empty title still gets all thirteen spacer paragraphs, just without
                        ' the title paragraph.
                        If cChapter.Title.Length > 0 Then sbOut.AppendLine("<p class='chapter'>" & "<b>" & SJVars.clsShared.cHtml.TextToHtmlConst(cChapter.Title) & "</b></p>")
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                        sbOut.AppendLine(sFontEnd)
                    End If
                End If

                For i = 1 To cChapter.SceneCount

                    ' Skips unused scenes unless the user asked for them; the test below repeats
                    ' this and adds the export-condition check.
                    If frmChapters.WithUnused Or Not cProject.SceneByChID(cChapter.ID, i).Unused Then

                        cScene = cProject.SceneByChID(cChapter.ID, i)

                        Try

                            ' A scene marked ExportCondSpecific is exported only if ExportWhenHTML
                            ' is set; scenes without that mark pass this part of the test.
                            If (Not cScene.Unused Or frmChapters.WithUnused) AndAlso (Not cScene.ExportCondSpecific Or cScene.ExportWhenHTML) Then

                                rtfstring = RTFWithParsedVars(cProject, cScene, eFinalExportType.Html)

                                ' PreserveHtml runs on the RTF before conversion and RestoreHtml
                                ' runs on the finished HTML after the stripping steps, so moving
                                ' either call breaks the pairing.
                                cPreserve.PreserveHtml(rtfstring)

                                htmp = cRTF.RtfToHTML(rtfstring, True)
                                ' Log the errors.
                                If cRTF.cErrors.Count > 0 Then
                                    SJVars.clsShared.cLog.AddAction("The following errors occurred while exporting scene titled " & cScene.Title, "", "")
                                    For Each sError As String In cRTF.cErrors
                                        SJVars.clsShared.cLog.AddAction(sError, "", "")
                                    Next
                                End If

                                ' Strip out embedded RTF style commands
                                SJVars.clsShared.cHtml.StripBetweenTags(htmp, "&lt;TEX ", " /TEX&gt;")

                                ' Strip out epub and mobi targeted tags
                                SJVars.clsShared.cHtml.StripBetweenTags(htmp, "[epub_", "]")
                                SJVars.clsShared.cHtml.StripBetweenTags(htmp, "[mobi_", "]")

                                SJVars.clsShared.cText.RemoveCRLFFromEnd(htmp)

                                ' If Trim throws, the exception is swallowed and htmp is appended
                                ' as it was.
                                Try
                                    htmp = htmp.Trim
                                Catch ex As Exception

                                End Try

                                cPreserve.RestoreHtml(htmp)

                                sbOut.AppendLine(htmp)
                                sbOut.AppendLine("")
                                ' No scene divider if it's the last scene in the chapter
                                If i < cChapter.SceneCount Then
                                    ' A divider is written only when the next scene passes the
                                    ' same export test used above, so none follows the chapter's
                                    ' last scene. For example, with three scenes where scene 3 is
                                    ' unused and unused scenes are excluded, scene 1 gets a
                                    ' divider and scene 2 gets none.
                                    cSceneNext = cProject.SceneByID(cChapter.SceneIDByIndex(i + 1))
                                    If (Not cSceneNext.Unused Or frmChapters.WithUnused) AndAlso (Not cSceneNext.ExportCondSpecific Or cSceneNext.ExportWhenHTML) Then
                                        sbOut.AppendLine(sceneDivider)
                                        sbOut.AppendLine("")
                                    End If
                                End If

                            End If

                        Catch ex As Exception
                            ' A failure in one scene is logged and the loop goes on with the next
                            ' scene, so the file is still written.
                            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                        End Try

                    End If

                Next

            Next

            ' Closes the font and body that were opened before the chapter loop.
            sbOut.AppendLine("</font>")
            sbOut.AppendLine("</body></html>")
            SJVars.clsShared.cFile.WriteTextFile(sFileName, sbOut.ToString, False)

            SJVars.clsShared.cSubs.NormalMouse()
            ' After writing, the exported file is opened with RunFile.
            SJVars.clsShared.cFile.RunFile(sFileName)

        Catch ex As Exception
            ' Any failure outside a scene, including while writing the file, restores the normal
            ' cursor and shows a minor error, so the cursor isn't left busy.
            SJVars.clsShared.cSubs.NormalMouse()
            SJVars.clsShared.cLog.ShowMinorError(ex, System.Reflection.MethodBase.GetCurrentMethod, False)
        End Try

        ' Reached after normal completion, after Exit Try and after the outer Catch, and flushes
        ' the actions logged for each scene.
        SJVars.clsShared.cLog.WriteActionsToLog()

    End Sub

End Class
