' Prints scene summaries as a grid of index cards through a PrintDocument, either in a preview
' dialog or straight to a chosen printer. PrintIndexCards gathers the chapter range, the unused
' flag, the grid size, the margin and the font from two dialogs and then starts the print. Each
' print run fires BeginPrint, which resets the paging state. Each PrintPage event then calls
' PrintNextPage, which resumes at ChapterIndex and SceneIndex, draws up to CardsPerPage cards
' through PrintCard, and stores where the next page should continue. PrintNextPage and PrintCard
' share Row and Col: PrintNextPage sets them to 1 for each page, and PrintCard wraps and advances
' them.
Option Strict On
Imports System.Drawing.Printing
Imports System.Reflection
Imports yW5Lib
Imports BelroZa
Imports SJVars
Public Class clsPrintSceneIndexCards
  Private WithEvents PrintPvw As New PrintPreviewDialog
  Private WithEvents PrintDLG As New PrintDialog
  Private WithEvents PrintDoc As New PrintDocument
  Public Event PrintProgress(ByVal ProgressString As String)
  ''' <summary>
  ''' Row and Col give the 1-based grid position of the next card.
  ''' </summary>
  Private Row As Integer = 0
  Private Col As Integer = 0
  Private Pagenum As Integer = 0
  Private NumRows As Integer = 2
  Private NumCols As Integer = 3
  ''' <summary>
  ''' Worked out from the default grid at construction; ResetVariables recomputes it after the
  ''' dialog changes the grid.
  ''' </summary>
  Private CardsPerPage As Integer = NumRows * NumCols
  Private cProject As clsProject
  ''' <summary>
  ''' ChapterIndex and SceneIndex hold the point where the next page resumes; SceneIndex is 1-based
  ''' within the chapter.
  ''' </summary>
  Private ChapterIndex As Integer
  Private SceneIndex As Integer
  Private FirstChapter As Integer
  Private LastChapter As Integer
  Private ShowUnused As Boolean
  Private Margin As Integer = 10
  ''' <summary>
  ''' Space above the first card row for the page heading, reset to twice the font size with a
  ''' minimum of 20.
  ''' </summary>
  Private TopMargin As Integer = 30
  Private P As Pen = Pens.Black
  Private F As Font
  Private FontName As String
  Private FontSize As Single
  Private PrintDate As DateTime
  Private PageTop As Integer = 0
  Private PageWidth As Integer = 0
  Private PageHeight As Integer = 0
  ''' <summary>
  ''' Set once the first page has measured the printable area, so later pages skip that step.
  ''' </summary>
  Private bPageSetup As Boolean = False

  Public Sub PrintIndexCards(ByVal ProjectClass As clsProject, ByVal WithPreview As Boolean)
    cProject = ProjectClass
    If cProject.ChapterCount = 0 Then Exit Sub
    Dim ChapIDs As New XMLClasses.clsCollection(Of Integer)
    ' Within this method, F is the chapter picker form and hides the Font field of the same name.
    Dim F As New frmPickChapters(cProject)
    F.EnablePrinterSelect()
    F.ShowDialog()
    If F.Cancelled Then Exit Sub
    ChapIDs = F.PickedIDs
    ' Only the first and last picked IDs are used, so every chapter whose index lies between them
    ' is visited.
    FirstChapter = cProject.Chapters.IndexFromID(ChapIDs(1))
    LastChapter = cProject.Chapters.IndexFromID(ChapIDs(ChapIDs.Count))
    ShowUnused = F.WithUnused
    Try
      Dim fIC As New frmIndexCards
      If fIC.ShowDialog <> DialogResult.OK Then Exit Sub
      NumRows = CInt(fIC.NUDDown.Value)
      NumCols = CInt(fIC.NUDAcross.Value)
      Margin = CInt(fIC.NUDMargin.Value)
      FontName = fIC.cmbFont.Text
      FontSize = CSng(fIC.cmbFontSize.Text)
      ' If this block throws, the error is logged and printing still goes ahead with the earlier
      ' settings.
      SetupFont()
      ResetVariables()
    Catch ex As Exception
      clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
    End Try
    Try
      If WithPreview Then
        ' Preview uses the picker form's printer settings without showing the print dialog.
        PrintDoc.PrinterSettings = F.PrintSettings
        PrintPvw.Document = PrintDoc
        PrintPvw.ShowDialog()
      Else
        PrintDLG.PrinterSettings = F.PrintSettings
        If PrintDLG.ShowDialog = DialogResult.OK Then
          RaiseEvent PrintProgress("Printing index cards")
          PrintDoc.PrinterSettings = PrintDLG.PrinterSettings
          PrintDoc.Print()
        End If
      End If
    Catch ex As Exception
      clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Private Sub PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
    ' Each run, including a print started from the preview, starts again at the first chapter and
    ' at page 1.
    ResetVariables()
  End Sub
  Private Sub PrintDoc_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintDoc.Disposed
  End Sub
  Private Sub PrintDoc_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.EndPrint
  End Sub
  Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
    PrintNextPage(e)
  End Sub
  Private Sub PrintDoc_QueryPageSettings(ByVal sender As Object, ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles PrintDoc.QueryPageSettings

  End Sub
  Private Sub PrintDLG_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintDLG.Disposed
  End Sub
  Private Sub PrintDLG_HelpRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintDLG.HelpRequest
  End Sub

  Private Sub PrintNextPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
    Try
      ' The printable area is read from the first page only, and later pages reuse it.
      ' Laid out in points: Mono places a printer page's text by points, whatever the page unit.
      e.Graphics.PageUnit = GraphicsUnit.Point
      If Not bPageSetup Then
        ' Mono gives no printable area; the paper's size stands in for it there.
        Dim Area As RectangleF = e.PageSettings.PrintableArea
        If Area.IsEmpty Then Area = New RectangleF(0, 0, e.PageSettings.PaperSize.Width, e.PageSettings.PaperSize.Height)
        ' Hundredths of an inch to points.
        PageHeight = CInt(Area.Height * 0.72)
        ' Letter width, 850 hundredths of an inch, becomes 612 points.
        PageWidth = CInt(Area.Width * 0.72)
        PageTop = CInt(Area.Top * 0.72)
        bPageSetup = True
      End If

      Dim PageW As Single
      Dim PageH As Single
      ' The width and height are swapped for landscape. Only the height loses the heading and
      ' margins: a portrait area of 612 by 792 points with TopMargin 30 and Margin 10 leaves 742.
      If e.PageSettings.Landscape Then
        PageW = PageHeight
        PageH = PageWidth - TopMargin - (Margin * 2)
      Else
        PageW = PageWidth
        PageH = PageHeight - TopMargin - (Margin * 2)
      End If

      Dim CardW As Single = PageW / NumCols
      Dim CardH As Single = PageH / NumRows
      Dim PageAdded As Boolean = False
      ' Each cell loses one margin for the gap. In that example, three columns give cards 194 wide
      ' and two rows give cards 361 high.
      CardW -= Margin
      CardH -= Margin
      Pagenum += 1
      Dim CurrentIndex = 0
      RaiseEvent PrintProgress("Printing page " + Pagenum.ToString)
      Col = 1
      Row = 1

      Dim I As Integer
      Dim J As Integer
      ' Loop from current starting chapter to last
      For I = ChapterIndex To LastChapter
        Dim CurrentChapter As clsChapter = cProject.Chapters.ChapterByIndex(I)
        If CurrentChapter.SceneCount > 0 Then
          If SceneIndex > CurrentChapter.SceneCount Then
            SceneIndex = 1
          Else
            ' Only print chapters that are in use, of the standard type, or when unused ones are wanted
            If (CurrentChapter.Unused = False) Or (CurrentChapter.Type = ChapterTypes.ChapterNormal) Or (ShowUnused = True) Then
              For J = SceneIndex To CurrentChapter.SceneCount
                Dim CurrentScene As clsScene = cProject.SceneByID(CurrentChapter.SceneIDByIndex(J))
                If (CurrentScene.Unused = False Or (ShowUnused = True)) Then
                  ' Add the page heading before the first card on this page
                  If Not (PageAdded) Then
                    e.Graphics.DrawString(cProject.Title + " by " + cProject.AuthorName + ". Page " + Pagenum.ToString + " (Printed " + PrintDate.ToString + ")", F, Brushes.Black, Margin, e.PageSettings.PrintableArea.Top)
                    PageAdded = True
                  End If
                  PrintCard(e, CardW, CardH, CurrentChapter, CurrentScene)
                  
                  CurrentIndex += 1
                End If
                ' Leaving early keeps J on the scene just printed, so the next check can tell
                ' whether the chapter is finished.
                If CurrentIndex >= CardsPerPage Then Exit For
              Next
              ' When the loop runs out, J is SceneCount+1. A chapter of 8 scenes with 6 cards per
              ' page stops at J=6, so the next page resumes at scene 7.
              If J >= CurrentChapter.SceneCount Then
                SceneIndex = 1
              Else
                SceneIndex = J + 1
              End If
            End If
            If CurrentIndex >= CardsPerPage Then
              ' If a full page also ended the chapter, the next page moves on to the following
              ' chapter. Otherwise it stays on this chapter at SceneIndex.
              If SceneIndex = 1 Then I += 1
              Exit For
            End If
          End If
        End If
      Next
      ChapterIndex = I
      If ChapterIndex > LastChapter Then e.HasMorePages = False Else e.HasMorePages = True
    Catch ex As Exception
      clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Private Sub PrintCard(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal CardW As Single, ByVal CardH As Single, ByVal Chapter As clsChapter, ByVal Scene As clsScene)
    Dim Heading As String = ""
    Try
      Dim G As Graphics = e.Graphics
      Dim Wordcount As Integer = Scene.Wordcount
      Dim SceneTitle As String = Scene.Title.Trim
      Dim Summary As String = Scene.DescText.Trim
      Dim ChapterTitle As String = Chapter.Title.Trim
      If Summary = "" Then Summary = "No summary"
      Dim L, T As Single
      ' A column past NumCols wraps to the next row, and a row past NumRows goes back to the top
      ' left.
      If Col > NumCols Then
        Col = 1
        Row += 1
      End If
      If Row > NumRows Then
        Col = 1
        Row = 1
      End If
      ' For Col 2, CardW 194 and Margin 10, L is 204+10=214. For Row 2, CardH 361, PageTop 0 and
      ' TopMargin 30, T is 371+30=401.
      L = ((Col - 1) * (CardW + Margin)) + Margin
      T = PageTop + ((Row - 1) * (CardH + Margin)) + TopMargin
      G.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
      G.DrawRectangle(P, L, T, CardW, CardH)
      ' The heading holds the chapter title, the scene's position in the chapter, the title or (No
      ' title), the word count, a separator line and then the summary.
      Heading = Chapter.Title + "." + Chapter.SceneIndex(Scene.ID).ToString + ") "
      If SceneTitle <> "" Then Heading += SceneTitle.Trim + " "
      If SceneTitle = "" Then Heading += "(No title) "
      Heading += "(" + Wordcount.ToString + " words)" + vbCrLf + "---" + vbCrLf
      Heading += Summary
      Dim ValSize As SizeF = G.MeasureString(Heading, F)
      Dim TextW As Single = ValSize.Width
      Dim MaxLines As Integer = CInt(CardH / F.Height)

      Dim myRect As New RectangleF(L + 3, T + 3, CardW - 6, CardH - 6)
      ' LineLimit draws only whole lines, so text taller than the card, inset by 3 points on each
      ' side, is cut off.
      Dim myFormat As New StringFormat(StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.LineLimit)
      G.MeasureString(Heading, F, New SizeF(CardW - 3, CardH - 3), myFormat, Nothing, Nothing)
      G.DrawString(Heading, F, Brushes.Black, myRect, myFormat)

      ' The column only advances after a card is drawn; if drawing throws, the next card takes the
      ' same cell.
      Col += 1
    Catch ex As Exception
      clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Private Sub ResetVariables()
    Try
      ' Recomputes the grid from the dialog and returns to the first chapter, so a second run
      ' reprints from the start.
      CardsPerPage = NumRows * NumCols
      Pagenum = 0
      ChapterIndex = FirstChapter
      SceneIndex = 1
      bPageSetup = False
      ' A size of 8 gives 16, which is raised to 20; a size of 12 gives 24.
      TopMargin = CInt(FontSize * 2)
      If TopMargin < 20 Then TopMargin = 20
      ' Taken once per run, so every page heading shows the same time.
      PrintDate = Now()
    Catch ex As Exception
      clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Private Sub SetupFont()
    Try
      ' Size is in points, matching the point units used for page layout.
      F = New Font(FontName, FontSize)
      TopMargin = CInt(FontSize * 2)
      If TopMargin < 20 Then TopMargin = 20
    Catch ex As Exception
      clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
    End Try
  End Sub

End Class
