Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Text.RegularExpressions

Imports SJSpell.clsSpell

Imports SJVars.clsShared
Imports TaldeFen.clsMail
Imports FTPUpload.clsFTPUpload
Imports Lorbeto
Imports Lorbeto.clsRTF
Imports BelroZa.XMLClasses

Imports yW5Lib
Imports SJZip.clsZip

Partial Friend Class frmMain
  Inherits System.Windows.Forms.Form


#Region "Import/Export"

  Private Sub ImportChapterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportChapterToolStripMenuItem.Click
    Dim Result As MsgBoxResult
    Dim InFile As String
    Dim LastScIDLoc, ScIDLoc, NewScID As Integer
    Dim ScIDFields() As String
    Dim ScIDText As String
    Dim Scene As clsScene
    Dim TempString As String = ""

    'verify user wants to overwrite existing content
    Result = MsgBox("When importing proofed chapters, it's essential they were exported from the same project. Continue?", MsgBoxStyle.YesNo)
    If Result = MsgBoxResult.No Then Exit Sub

    InFile = cFileSel.AskForFilename("Select your chapter export file", cProject.ExportFolder, "*.rtf")
    If InFile = "" Then Exit Sub

    cFile.ReadTextFile(InFile, TempString, System.Text.Encoding.ASCII)

    TempString = New clsRTF(cLog, cSettings).RTFToMarkup(TempString)

    LastScIDLoc = TempString.IndexOf("[ScID:")
    If LastScIDLoc <= 0 Then
      cLog.AddAction("Error in RTF file - no scene ids present. You can only import chapters created with 'Export Chapter', and they must be from the same project.", "", "")
      MsgBox("Error in RTF file - no scene ids present. You can only import chapters created with 'Export Chapter', and they must be from the same project.")
      Exit Sub
    End If

    Dim ImportedScenes As Integer = 0

    Dim TempScene As clsScene

    Do While LastScIDLoc > 0
      ScIDLoc = TempString.IndexOf("]", LastScIDLoc)
      ScIDFields = Split(TempString.Substring(LastScIDLoc, ScIDLoc - LastScIDLoc + 1), ":")
      If ScIDFields.Length >= 2 Then
        Dim TempScID As String = ScIDFields(1)
        TempScID = Replace(TempScID, ":", "")
        TempScID = Replace(TempScID, "]", "")
        If IsNumeric(TempScID) Then
          NewScID = Val(TempScID)
          TempScene = cProject.SceneByID(NewScID)
          If TempScene.ID > 0 Then
            Scene = cProject.SceneByID(NewScID)
            LastScIDLoc = ScIDLoc
            ScIDLoc = TempString.IndexOf("[/ScID]", LastScIDLoc)
            If ScIDLoc <= 0 Then
              MsgBox("Closing scene tag not found in imported chapters file. Cannot import content for " & Scene.Title)
              ' No closing tag is left further on either, so no later scene can be read.
              Exit Do
            Else

              ScIDText = TempString.Substring(LastScIDLoc + 1, ScIDLoc - LastScIDLoc - 1)

              ScIDText = cText.StripCRLFFromEnd(ScIDText)
              ScIDText &= vbCrLf

              'update the scene
              Scene.SetMarkup(ScIDText)

              ImportedScenes += 1

              Scene.TriggerSaveEvent()

            End If

          Else
            MsgBox("Unknown Scene ID in the import file - this can happen if you deleted a scene from your project, OR if the scene tags in the exported file were altered.")
            cLog.AddAction("Error in RTF file - scene ID unknown", "", "")
          End If
        Else
          MsgBox("Import cancelled - Scene ID was not a number in the import file")
          cLog.AddAction("Error in RTF file - scene ID was not a number. Do not edit the [ScID] tags in the exported chapter file.", "", "")
          Exit Sub
        End If
      End If

      LastScIDLoc = TempString.IndexOf("[ScID:", ScIDLoc)

    Loop

    If ImportedScenes > 0 Then MsgBox("Imported content for " & ImportedScenes & " scene(s)")
  End Sub

  Private Sub OldImportChapterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim Result As MsgBoxResult
    Dim InFile As String
    Dim RTFCnv As clsRTF
    Dim lngLastScIDLoc, lngScIDLoc, lngNewScID As Integer
    Dim strScIDFields() As String
    Dim strScIDText As String
    Dim Scene As clsScene
    Dim TempString As String = ""

    'verify user wants to overwrite existing content
    Result = MsgBox("When importing proofed chapters, it's essential they were exported from the same project. Continue?", MsgBoxStyle.YesNo)
    If Result = MsgBoxResult.No Then Exit Sub

    InFile = cFileSel.AskForFilename("Select your chapter export file", cProject.ExportFolder, "*.rtf")
    If InFile = "" Then Exit Sub

    cFile.ReadTextFile(InFile, TempString, System.Text.Encoding.ASCII)
    RTFCnv = New clsRTF(cLog, cSettings)
    RTFCnv.SetRTF(TempString)

    lngLastScIDLoc = RTFCnv.txtMain.Find("[ScID:")
    If lngLastScIDLoc = 0 Then
      cLog.AddAction("Error in RTF file - no scene ids present. You can only import chapters created with 'Export Chapter', and they must be from the same project.", "", "")
      MsgBox("Error in RTF file - no scene ids present. You can only import chapters created with 'Export Chapter', and they must be from the same project.")
      Exit Sub
    End If

    Dim lngImportedScenes As Integer = 0

    Do While lngLastScIDLoc > 0
      lngScIDLoc = RTFCnv.txtMain.Find("]", lngLastScIDLoc, RichTextBoxFinds.None)
      RTFCnv.txtMain.Select(lngLastScIDLoc, lngScIDLoc - lngLastScIDLoc + 1)
      strScIDFields = Split(RTFCnv.txtMain.SelectedText, ":")
      If strScIDFields.Length >= 2 Then
        Dim strTemp As String = strScIDFields(1)
        strTemp = Replace(strTemp, ":", "")
        strTemp = Replace(strTemp, "]", "")
        If IsNumeric(strTemp) Then
          lngNewScID = Val(strTemp)
          If cProject.SceneByID(lngNewScID).ID > 0 Then
            Scene = cProject.SceneByID(lngNewScID)
            lngLastScIDLoc = lngScIDLoc
            lngScIDLoc = RTFCnv.txtMain.Find("[/ScID]", lngLastScIDLoc, RichTextBoxFinds.None)
            RTFCnv.txtMain.Select(lngLastScIDLoc + 1, lngScIDLoc - lngLastScIDLoc - 1)
            strScIDText = RTFCnv.txtMain.SelectedRtf

            'update the scene
            Scene.TextRTF = RTFCnv.MarkupToRTF(strScIDText)

            lngImportedScenes += 1

            Scene.TriggerSaveEvent()

          Else
            MsgBox("Unknown Scene ID in the import file - this can happen if you deleted a scene from your project, OR if the scene tags in the exported file were altered.")
            cLog.AddAction("Error in RTF file - scene ID unknown", "", "")
          End If
        Else
          MsgBox("Import cancelled - Scene ID was not a number in the import file")
          cLog.AddAction("Error in RTF file - scene ID was not a number. Do not edit the [ScID] tags in the exported chapter file.", "", "")
          Exit Sub
        End If
      End If

      lngLastScIDLoc = RTFCnv.txtMain.Find("[ScID:", lngScIDLoc, RichTextBoxFinds.None)

    Loop

    If lngImportedScenes > 0 Then MsgBox("Imported content for " & lngImportedScenes & " scene(s)")
  End Sub


#End Region

#Region "Main  Menu"

  Private Sub WhyIsThisSoftwareFreeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    cWWW.VisitSpacejockComAu("WhyFree.html")
  End Sub

  Private Sub UpdateWindowTitle()
    If cProject Is Nothing Then Exit Sub

    If cProject.IsEmpty Then
      Me.Text = App.Title & " (c) Example Studio"
    Else
      Me.Text = cProject.Title & " by " & cProject.AuthorName & " - " & App.Title
    End If

    If Registered Then
      Me.Text = Me.Text & " (Registered Version)"
    Else
      Me.Text = Me.Text & " (Unregistered Version)"
    End If

  End Sub

  Private Sub tssWordcount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tssWordcount.Click

  End Sub

  Private Sub txtChapterDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtChapterDesc.TextChanged

  End Sub

  Private Sub ToEbookToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToEbookToolStripMenuItem.Click
    Dim ToEbookConverter As New clsExportToEbook

    AddHandler ToEbookConverter.Progress, AddressOf PrintProgress

    ToEbookConverter.ExportToEbook(cProject, True, True, False)

    tssProgress.Visible = False
    tssPrintProgress.Text = "Export Done"
    cDelay.DoEvents()
  End Sub

  Private Sub DuplicateWordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DuplicateWordsToolStripMenuItem.Click
    SearchLoc = 0
    SearchString = "@Regex \b(\w+) \1\b"
    CaseSensitive = True
    FindNext()
  End Sub

  Private Sub tsbExportToLaTeX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExportToLaTeX.Click

    Dim LaTeXConverter As New clsExportRTFToLaTeX

    LaTeXConverter.Export(cProject, True)

  End Sub

  Private Sub KeyboardShortcutsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardShortcutsToolStripMenuItem.Click
    MsgBox("Ctrl+Shift+X - Export to LaTeX" & vbCrLf & "Ctrl+Shift+E - Edit current scene" & vbCrLf & _
           "Ctrl+Shift+S - Save project" & vbCrLf & "Ctrl+Shift+B - Backup entire project")
  End Sub

  Private Sub ProjectNotesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProjectNotesToolStripMenuItem.Click
    Dim NotesConverter As New clsExportNotes

    If NotesConverter.Export(cProject) Then
      cFile.RunFile(cProject.ExportFolder)
    End If

  End Sub

  Private Sub LaTeXHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LaTeXHelpToolStripMenuItem.Click
    MsgBox("See Project Settings to customise LaTeX header." & vbCrLf & _
           "If the very first word in the scene is '<TEX>' (uppercase) then all text in the scene is exported as-is. In other words, " & _
           "you need to mark up the rest of the scene using LaTeX code." & vbCrLf & vbCrLf & _
           "You can also insert blocks of LaTeX code into ordinary scenes by enclosing each section between <TEX and /TEX> tags")
    MsgBox("Note that scenes starting with <html> are ignored by the LaTeX exporter.")
  End Sub

  Private Sub EbookHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EbookHelpToolStripMenuItem.Click
    MsgBox("If the very first word in the scene is '<html>' (lowercase) then all text in the scene is exported as-is. In other words, " & _
           "you need to mark up the rest of the scene using valid HTML code.")
    MsgBox("Note that scenes starting with <TEX> and sections enclosed by <TEX and /TEX> are ignored by the ebook html exporter.")
  End Sub

  Private Sub LikeYWriterOnFacebookToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LikeYWriterOnFacebookToolStripMenuItem.Click
    cWWW.WebSiteVisit("http://www.facebook.com/exampleauthorpage")
  End Sub

#End Region

#Region "Marked-up Text, Special Codes"

  Private Sub ctxScenesToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxScenesToClipboard.Click
    Dim lngSceneID As Integer
    Dim Scene As clsScene
    Dim Scenes As New clsCollection(Of Integer)

    Clipboard.Clear()
    Try
      For Each LVI As ListViewItem In ListScenes.SelectedItems
        lngSceneID = LVI.Tag
        Scene = cProject.SceneByID(lngSceneID)

        If Scene.Locked Then
          MsgBox("Please close the editor window for this scene first.")
          Exit Sub
        End If

        Scenes.Add(Scene.ID)
      Next
    Catch Excep As Exception
      cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
    End Try

    Try
      Clipboard.SetText("<FILENAME>" & cProject.FileWithPath & "</FILENAME>" & vbCrLf & cProject.PackageScenes(Scenes))
    Catch Excep As Exception
      cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Private Sub TabControlMain_TabIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlMain.SelectedIndexChanged
    'The other tabs make no sense if no project is open.
    If TabControlMain.SelectedTab.Equals(TabChapterScenes) Then Exit Sub

    If cProject Is Nothing Then
      TabControlMain.SelectedTab = TabChapterScenes
      Exit Sub
    End If

    If cProject.IsEmpty Then
      TabControlMain.SelectedTab = TabChapterScenes
    End If
  End Sub

  Private Sub tsmCopyChapters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCopyChapters.Click
    Dim lngChapterID As Integer
    Dim Chapter As clsChapter
    Dim Chapters As New clsCollection(Of Integer)

    Clipboard.Clear()
    Try
      For Each LVI As ListViewItem In ListChapters.SelectedItems
        lngChapterID = LVI.Tag
        Chapter = cProject.ChapterByID(lngChapterID)

        Chapters.Add(Chapter.ID)
      Next
    Catch Excep As Exception
      cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
    End Try

    Try
      Clipboard.SetText("<FILENAME>" & cProject.FileWithPath & "</FILENAME>" & vbCrLf & cProject.PackageChapters(Chapters))
    Catch Excep As Exception
      cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Private Sub ctxPasteScenesFromClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxPasteScenesFromClipboard.Click
    Dim lngChID As Integer
    Dim TextInClipboard As String
    Dim MsgResult As MsgBoxResult
    Dim Merge As Boolean

    lngChID = SelectedChapterID()

    If lngChID <= 0 Then Exit Sub

    If Not Clipboard.ContainsText Then Exit Sub

    TextInClipboard = Clipboard.GetText

    If Not TextInClipboard.StartsWith("<FILENAME>") Then
      cLang.TransMsgBox("Use 'Copy to Clipboard' first")
      Exit Sub
    End If

    If cXml.ExtractBetweenTags(TextInClipboard, "<FILENAME>", "</FILENAME>") = cProject.FileWithPath Then
      cLang.TransMsgBox("This feature is designed to transfer scenes between different projects. You can't copy/paste scenes within the same project.")
      Exit Sub
    End If

    MsgResult = cLang.TransMsgBox("Do you want to merge new characters, items and locations with existing ones? (Discards new ones with identical short names)", MsgBoxStyle.YesNoCancel)

    If MsgResult = vbCancel Then Exit Sub

    Merge = (MsgResult = MsgBoxResult.Yes)

    cProject.PasteScenes(lngChID, TextInClipboard, Merge)

    DisplayProject()
  End Sub

  Private Sub tsmPasteChapters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPasteChapters.Click
    Dim TextInClipboard As String

    If cProject.IsEmpty Then Exit Sub

    If Not Clipboard.ContainsText Then Exit Sub

    TextInClipboard = Clipboard.GetText

    If Not TextInClipboard.StartsWith("<FILENAME>") Then
      cLang.TransMsgBox("Use 'Copy to Clipboard' first")
      Exit Sub
    End If

    If cXml.ExtractBetweenTags(TextInClipboard, "<FILENAME>", "</FILENAME>") = cProject.FileWithPath Then
      cLang.TransMsgBox("You can't copy/paste chapters within the same project. This feature is designed to transfer them between different projects.")
      Exit Sub
    End If

    Dim MsgResult As MsgBoxResult = cLang.TransMsgBox("Do you want to merge new characters, items and locations with existing ones? (Discards new ones with identical short names)", MsgBoxStyle.YesNoCancel)
    If MsgResult = vbCancel Then Exit Sub

    Dim Merge As Boolean = MsgResult = MsgBoxResult.Yes

    cProject.PasteChapters(TextInClipboard, Merge)

    DisplayProject()
  End Sub

  Private Sub ctxSetStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxSetStatus.Click
  End Sub

  Private Sub SelectedScenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedScenesToolStripMenuItem.Click
    Dim Result As MsgBoxResult

    Result = cLang.TransMsgBox("Warning! This will update the title for all selected scenes, using the first line from each. Are you sure?", MsgBoxStyle.YesNo)
    If Result = MsgBoxResult.Yes Then
      CopyFirstLineToTitles(eCopyWhat.eSelected)
    End If
  End Sub

  Private Sub CopyFirstLineToTitles(ByVal What As eCopyWhat)
    Dim Scenes As Microsoft.VisualBasic.Collection = New Collection
    Dim Scene As clsScene
    Dim Chapter As clsChapter
    Dim FirstPeriod As Integer
    Dim strFirstLine As String
    Dim SkippedCount As Integer = 0

    Select Case What
      Case eCopyWhat.eAll
        'copy to Title from every scene that is in use
        For Each Scene In cProject.Scenes
          If Not Scene.Unused Then
            Scenes.Add(Scene.ID)
          End If
        Next


      Case eCopyWhat.eChapters
        'copy to Title from Scene (these are the selected chapters)

        For Each LVI As ListViewItem In ListChapters.SelectedItems

          Dim lngChapterID As Integer = LVI.Tag
          Chapter = cProject.ChapterByID(lngChapterID)

          For intSceneNumber As Integer = 1 To Chapter.SceneCount
            Dim lngSceneID As Integer = cProject.SceneByID(Chapter.SceneIDByIndex(intSceneNumber)).ID
            Scenes.Add(lngSceneID)
          Next

        Next


      Case eCopyWhat.eSelected
        For Each LVI As ListViewItem In ListScenes.SelectedItems
          Scenes.Add(CInt(LVI.Tag))
        Next

    End Select

    For Each intID As Integer In Scenes
      Scene = cProject.SceneByID(intID)
      Chapter = cProject.ChapterByID(Scene.BelongsToChID)

      If Chapter.Unused Or Chapter.Type = ChapterTypes.ChapterNotes Or Chapter.Title.StartsWith("@") Then
        SkippedCount += 1
        Continue For
      End If

      strFirstLine = Scene.ConvertedToPlainText
      RemoveRawCode(strFirstLine)

      FirstPeriod = cText.FindFirst(strFirstLine, ".?!")

      If FirstPeriod = 0 Then
        FirstPeriod = 220
        If FirstPeriod > strFirstLine.Length Then FirstPeriod = strFirstLine.Length
      End If

      If FirstPeriod > 0 Then
        strFirstLine = Strings.Left(Scene.ConvertedToPlainText(), FirstPeriod)
        'remove blank space
        strFirstLine = strFirstLine.Trim
        'if suffix is beyond 200 chrs, drop it
        If strFirstLine.Length > 200 Then
          strFirstLine = strFirstLine.Substring(0, 200)
          strFirstLine &= " ..."
        End If

        'check for mismatched quotes
        If strFirstLine.StartsWith(ControlChars.Quote) And Not strFirstLine.EndsWith(ControlChars.Quote) Then
          strFirstLine &= ControlChars.Quote
        End If
        If strFirstLine.StartsWith(Chr(39)) And Not strFirstLine.EndsWith(Chr(39)) Then
          strFirstLine &= Chr(39)
        End If

        If Not strFirstLine.Trim = "" Then
          Scene.Title = strFirstLine
          Scene.Save()
        Else
          SkippedCount += 1
        End If

      End If

    Next

    If SkippedCount > 0 Then
      cLang.TransMsgBox("Skipped " & SkippedCount & " scene(s) due to empty content, marked unused, chapter marked as info or chapter title suppressed (starts with @)")
    End If

  End Sub

  Private Sub SelectedChaptersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedChaptersToolStripMenuItem.Click
    Dim Result As MsgBoxResult

    'copy to Title from Scene (these are the selected chapters)

    Result = cLang.TransMsgBox("Warning! This will update the title for ALL SELECTED CHAPTERS, using the first line from each. Are you sure?", MsgBoxStyle.YesNo)
    If Result = MsgBoxResult.Yes Then
      CopyFirstLineToTitles(eCopyWhat.eChapters)
    End If

  End Sub

  Private Sub AllScenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllScenesToolStripMenuItem.Click
    Dim Result As MsgBoxResult

    Result = cLang.TransMsgBox("Warning! This will update the title for EVERY SCENE IN THE PROJECT, using the first line from each. Are you sure?", MsgBoxStyle.YesNo)
    If Result = MsgBoxResult.Yes Then
      CopyFirstLineToTitles(eCopyWhat.eAll)
    End If

  End Sub

  Private Sub RemoveRawCode(ByRef StringtoStrip As String)

    'If it starts with <html>, we should ignore it
    'For now, we'll set it to a zero-length string, so we
    '   don't muck up the scene title
    If StringtoStrip.ToLower.StartsWith("<html>") Then StringtoStrip = ""

    If StringtoStrip.ToLower.StartsWith("<tex>") Then StringtoStrip = ""

    cHtml.StripBetweenTags(StringtoStrip, "<TEX ", " /TEX>")
    cHtml.StripBetweenTags(StringtoStrip, "<tex ", " /tex>")
    cHtml.StripBetweenTags(StringtoStrip, "<HTM ", " /HTM>")
    cHtml.StripBetweenTags(StringtoStrip, "<htm ", " /htm>")
    cHtml.StripBetweenTags(StringtoStrip, "<RTF ", " /RTF>")
    cHtml.StripBetweenTags(StringtoStrip, "<rtf ", " /rtf>")
    cHtml.StripBetweenTags(StringtoStrip, "<rtf img", "/img>")
    cHtml.StripBetweenTags(StringtoStrip, "<rtf url", "/url>")

  End Sub

  Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
    'show help page here
    cLang.TransMsgBox("First, export selected chapters. This will generate a specially-marked-up RTF file you can open with your word processor of choice." & vbCrLf & _
           "Complete your grammar and spell check, but DO NOT alter or delete the special [CHID] and [SCID] marks." & vbCrLf & _
           "When proofing is complete, save the file from your word processor as RTF and use yWriter's 'Import Proofed Chapter(s)'." & vbCrLf & _
           "When importing, yWriter will ONLY replace the content in existing scenes. It will not add new chapters and scenes.")
  End Sub

  Private Sub MarkAsStartOfMainMatterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAsStartOfMainMatterToolStripMenuItem.Click
    Dim ID As Integer

    Try
      ID = SelectedChapterID()

      If ID <= 0 Then Exit Sub

      cProject.EndFrontmatterChID = ID

      DisplayProject()
    Catch Excep As Exception
      cLog.AddAction(Excep, MethodBase.GetCurrentMethod())
    End Try
  End Sub

  Private Sub IxvoVikOnTwitterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IxvoVikOnTwitterToolStripMenuItem.Click
    cWWW.WebSiteVisit("http://www.twitter.com/exampleauthor")
  End Sub

  Private Sub CreateOutlineFromSceneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCreateScenesAndChaptersFromScene.Click
    Dim intID As Integer = mvarSelectedSceneID
    Dim strText As String
    Dim strSentences() As String
    Dim intChapters As Integer = 0
    Dim intScenes As Integer = 0
    Dim strAdditionalInfo As String
    Dim lngNewChapterID As Integer
    Dim Scene As clsScene
    Dim Chapter As clsChapter

    strAdditionalInfo = "This routine will parse the selected scene and create one new scene for every sentence. It will create a new chapter for every blank line."

    If cLang.TransMsgBox(strAdditionalInfo, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

      strText = cProject.SceneByID(intID).ConvertedToPlainText.Trim

      Call cText.CRLF2LF(strText)

      strSentences = Split(strText, vbLf)

      If strSentences.Length > 0 Then

        intChapters += 1

        Chapter = New clsChapter
        Chapter.Title = "New Chapter " & intChapters
        cProject.AddChapter(Chapter)
        lngNewChapterID = Chapter.ID

        For Each strSentence As String In strSentences

          If strSentence.Trim = "" Then
            'create a new chapter and use its ID to determine
            'which chapter to put the next scenes in
            intChapters += 1
            Chapter = New clsChapter
            Chapter.Title = "New Chapter " & intChapters
            cProject.AddChapter(Chapter)
            lngNewChapterID = Chapter.ID
          Else
            'create a new scene and add it to the current chapter
            intScenes += 1
            Scene = New clsScene
            Scene.V6 = cProject.V6File
            Scene.Title = strSentence
            cProject.AddSceneToProjectAndChapter(Scene, lngNewChapterID)
          End If
        Next

      End If

    End If

    MsgBox("Added " & intChapters & " chapters and " & intScenes & " scenes.")
  End Sub

#End Region


#Region "Generated Properties"
  Private c As Boolean
#End Region
End Class
