' Builds a printable report table that spreads the words still needed to reach the project's word
' target evenly over the remaining days. It reads the word counts, target and dates from the
' project, works out the days left and a per-day target, and then writes one row per day into a
' clsReport with blank columns for the writer to fill in. It shows the report and raises
' PrintProgress when done. Any error is logged, and execution carries on with the next statement.
Imports System.Reflection
Imports yW5Lib
Imports SJVars
Imports Lorbeto
Public Class clsPrintDailyWritingTarget
  Public Event PrintProgress(ByVal ProgressString As String)

  Public Sub PrintDailyWritingTarget(ByVal cProject As clsProject)
    On Error GoTo ErrHandler
    Dim Wordcount As Integer = cProject.Wordcount()
    Dim EndDate As Date = cProject.WordTargetEndDate
    Dim StartDate As Date = cProject.WordTargetStartDate
    Dim Target As Integer = cProject.WordTarget
    Dim WordcountStart As Integer = cProject.WordCountStart
    Dim CumulativeTotal As Integer
    Dim DailyTarget As Integer
    Dim DaysLeft As Integer
    Dim WordsWritten As Integer
    Dim TotalWords As Integer
    Dim Percentage As Single
    clsShared.cSubs.BusyMouse()
    Dim Report As New clsReport(clsShared.cLog, clsShared.cSettings, "Daily Writing Target")
    Report.AddTitle()
    Report.AddCentered(cProject.Title + " by " + cProject.AuthorName)
    Report.AddBR(2)
    Report.SetTableBorder(1)
    Report.OpenTable("cellpadding=5")
    Report.OpenRow("")
    Report.AddCell("Date", "")
    Report.AddCell("Daily target", "")
    Report.AddCell("Cumulative Target", "")
    Report.AddCell("Written", "")
    Report.AddCell("Cumulative", "")
    Report.CloseRow()
    ' Once the start day has passed, rows begin today and the end day is excluded: an end day five
    ' days after today gives 5 rows. Otherwise both the start and end days count, so an end day
    ' nine days after the start gives 10 rows.
    If Now.Date > StartDate Then
      DaysLeft = EndDate.Subtract(Now.Date).Days
      StartDate = Now.Date
    Else
      DaysLeft = EndDate.Subtract(StartDate).Days + 1
    End If
    ' Counts only the words added since the target began, measured from the project's starting
    ' word count.
    WordsWritten = Wordcount - WordcountStart
    TotalWords = Target
    Percentage = CSng(WordsWritten / (TotalWords + 0.0001))
    ' Spreads the remaining words evenly, with CInt rounding to the nearest integer: a target of
    ' 50000 with 20000 written over 30 days gives 1000 a day.
    DailyTarget = CInt((TotalWords - WordsWritten) / DaysLeft)
    ' Runs from 0 to DaysLeft-1, so the table has DaysLeft rows.
    For I = 0 To DaysLeft - 1
      ' Adds the same rounded daily figure on each row, so the last cumulative value can differ
      ' slightly from the words remaining.
      CumulativeTotal += DailyTarget
      Report.OpenRow("")
      Report.AddCell(StartDate.AddDays(I).Date, "")
      Report.AddCell(DailyTarget, "")
      Report.AddCell(CumulativeTotal, "")
      Report.AddCell("", "")
      Report.AddCell("", "")
      Report.CloseRow()
    Next
    Report.CloseTable()
    Report.AddFooter(Lorbeto.App.Title)
    Report.Show()
    RaiseEvent PrintProgress("Printing Complete")
    clsShared.cSubs.NormalMouse()
    Exit Sub
ErrHandler:
    ' Resume Next carries on after the failed statement, so the report is still shown and the
    ' mouse is still restored.
    clsShared.cLog.AddAction(Err, MethodBase.GetCurrentMethod)
    Resume Next
  End Sub

End Class
