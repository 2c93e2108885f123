' Lays out a day-by-day work schedule that spreads the project's used scenes over each status
' stage's deadline window. It first counts used scenes per stage and turns the counts into running
' totals. NumberDaysLeft then sets how many scenes fall on each day and how many days take one
' extra. The second pass walks the stages, lists every scene still below the stage, and inserts a
' CreateStatusString date line whenever a day's quota fills. The arrays daystolistr, dayscountr
' and dayscountrr are shared by both passes and are used up during the second.
Option Strict On
Option Explicit On

Imports SJVars
Imports yW5Lib
Imports Lorbeto

Public Class clsPrintWorkSchedule

    Public Sub PrintWorkSchedule(ByVal cProject As clsProject, Optional ByVal OnlyThisStatus As Integer = 0)
        On Error GoTo ErrorHandler

        Dim x As Integer
        Dim cScene As clsScene
        Dim [cChar] As clsCharacter
        Dim cChapter As clsChapter

        ' Use daystolistr() and dayscountr() to get overall distribution of work
        ' Print report for each status in turn -- so all chapters' first drafts, then all
        ' chapters' secondary drafts, etc.

        Dim StartStatus, FinishStatus, CurrentStatus As Integer

        ' Set up report object
        Dim xReport As New clsReport(clsShared.cLog, clsShared.cSettings, "Work Schedule")

        ' Stage indexes here are a scene Status plus 1, so a requested status maps to
        ' OnlyThisStatus + 1. With no request the run starts at index 2, leaving out index 1,
        ' which holds scenes whose Status is 0. Since 0 means all stages, status 0 cannot be
        ' requested alone.
        If OnlyThisStatus = 0 Then
            StartStatus = 2
            FinishStatus = UBound(StatusNames)
        Else
            StartStatus = OnlyThisStatus + 1
            FinishStatus = OnlyThisStatus + 1
        End If

        Dim StartDate As Date

        clsShared.cSubs.BusyMouse()

        xReport.AddTitle()
        xReport.AddBR(1)
        xReport.OpenTable("")
        xReport.OpenRow("")
        xReport.OpenCell("")

        Dim strFormHTML As String

        strFormHTML = "Project work schedule. "
        ' From 22:00 onward the schedule starts tomorrow, so the rest of today is not counted as a
        ' work day.
        If Now.Hour >= 22 Then
            StartDate = Now.AddDays(1).Date()
            strFormHTML &= " (Starting date set to " & StartDate & " because it's after 10pm)"
        Else
            StartDate = Now.Date()
            strFormHTML &= " (Starting date " & StartDate & ")"
        End If
        xReport.AddCentered(strFormHTML)
        ' The headline figure is a plain difference from the start date to the deadline at index
        ' 5, so a deadline already passed gives a negative number.
        xReport.AddCentered("Days left until project completion date: " & cProject.DeadlineDate(5).Subtract(StartDate).Days.ToString)

        xReport.AddBR(1)

        Dim daystolistr(7) As Integer
        Dim dayscountr(7) As Integer
        Dim dayscountrr(7) As Integer
        Dim WordCount As Integer
        Dim x4 As Integer

        ' Get current status distribution
        For Each cChapter In cProject.AllChaptersUsedNoInfoType
            x4 = cChapter.SceneCount
            For x = 1 To x4
                cScene = cProject.SceneByID(cChapter.SceneIDByIndex(x))
                If Not cScene.Unused Then
                    CurrentStatus = cScene.Status + 1
                    daystolistr(CurrentStatus) += 1
                End If
            Next
        Next

        ' Add up daystolistr array
        For x = 2 To daystolistr.Length - 1
            ' Turns per-stage counts into running totals, so daystolistr(k) becomes the number of
            ' used scenes whose Status is at most k - 1, which are exactly the scenes the second
            ' pass lists for stage k. Example: counts 3, 4, 2 at indexes 1 to 3 become 3, 7, 9.
            daystolistr(x) += daystolistr(x - 1)
        Next

        Dim strStatuslist As String
        strStatuslist = "To complete at each level: "

        Dim x2, x3 As Integer
        ' For indexes 1 to 5, dayscountr gets the scenes per day and dayscountrr the number of
        ' days that take one extra scene. Example: 10 scenes over 3 days gives 3 per day with 1
        ' left over. No days left puts every scene on one day, and fewer scenes than days gives 1
        ' per day with no leftovers.
        For x2 = 1 To 5
            x3 = NumberDaysLeft(cProject, x2, StartDate)
            dayscountrr(x2) = 0
            If daystolistr(x2) > 0 Then
                If x3 > 0 Then
                    dayscountr(x2) = daystolistr(x2) \ x3
                    If daystolistr(x2) Mod x3 > 0 Then
                        dayscountrr(x2) = daystolistr(x2) - (x3 * dayscountr(x2))
                    End If
                Else
                    dayscountr(x2) = daystolistr(x2)
                End If
                If dayscountr(x2) = 0 Then
                    dayscountr(x2) = 1
                    dayscountrr(x2) = 0
                End If
            Else
                dayscountr(x2) = 0
            End If
            ' Don't list Nothing status as it's by far the highest total
            If x2 > 1 Then strStatuslist &= "  " & xReport.FontColour(clsShared.cLang.GetTranslation(StatusNames(x2)), StatusColours(x2)) & " (" & daystolistr(x2) & ") "
        Next

        xReport.AddCentered(Trim(strStatuslist))
        xReport.AddBR(1)

        xReport.OpenTable("")

        ' Set up tracking variables
        Dim lastprintdate As Date
        Dim continuescene As Boolean
        Dim hascompleted As Boolean
        Dim printthisdate As Boolean
        ' Days countr
        Dim accumdaycountr As Integer ' For tracking solid chunks of status work

        ' Start looking at status = 2 (Secondary draft)
        For CurrentStatus = StartStatus To FinishStatus

            ' Fire progress event
            RaiseEvent PrintProgress(clsShared.cLang.GetTranslation("Printing") & " " & clsShared.cLang.GetTranslation(StatusNames(CurrentStatus)))

            ' Counters restart for each stage, but StartDate is overwritten below with the stage
            ' deadline, so the next stage measures its dates from the previous stage's deadline
            ' rather than from today.
            hascompleted = False
            WordCount = 0
            accumdaycountr = 0
            continuescene = False

            ' Correct start or end dates if necessary
            If cProject.DeadlineStartDate(CurrentStatus) < StartDate Then
                ' The first scheduled day is the later of the stage's start date and the current
                ' StartDate.
                lastprintdate = StartDate
            Else
                lastprintdate = cProject.DeadlineStartDate(CurrentStatus)
            End If
            ' An already-passed stage deadline leaves StartDate unchanged, and that value is the
            ' 'by' date printed in the stage heading.
            If cProject.DeadlineDate(CurrentStatus) < StartDate Then
            Else
                StartDate = cProject.DeadlineDate(CurrentStatus)
            End If

            For Each cChapter In cProject.AllChaptersUsedNoInfoType
                x4 = cChapter.SceneCount
                For x = 1 To x4
                    cScene = cProject.SceneByID(cChapter.SceneIDByIndex(x))
                    [cChar] = cProject.CharByID(cScene.ViewPointID)
                    If Not cScene.Unused Then
                        ' A scene is listed for this stage while its Status is below the stage
                        ' index. Its words add to the running total shown on the next date line.
                        If cScene.Status <= CurrentStatus - 1 Then
                            WordCount += cScene.Wordcount
                            ' The stage heading is written on the first qualifying scene only, so
                            ' a stage with nothing left to do produces no rows. hascompleted also
                            ' gates the closing date line.
                            If Not hascompleted Then
                                xReport.OpenRow("")
                                xReport.AddCell(xReport.Center(xReport.H2("You need to turn the following scenes into '" & xReport.FontColour(StatusNames(CurrentStatus), StatusColours(CurrentStatus)) & "' by " & StartDate)), "colspan=2")
                                xReport.CloseRow()
                                hascompleted = True
                            End If
                            ' Print scene here
                            xReport.OpenRow("")
                            xReport.AddCell(cChapter.Title & "." & Format(x, ""), "")
                            xReport.AddCell(cScene.Title & " (" & cScene.Wordcount & "w, " & [cChar].Title & ", <b>" & xReport.FontColour(clsShared.cLang.GetTranslation(StatusNames(cScene.Status)), StatusColours(cScene.Status)) & "</b>)", "")
                            xReport.CloseRow()

                            daystolistr(CurrentStatus) = daystolistr(CurrentStatus) - 1
                            accumdaycountr += 1
                            ' Add a day of scenes to do
                            If daystolistr(CurrentStatus) > 0 Then
                                ' When the day's quota is reached and a leftover remains, the day
                                ' stays open for exactly one more scene, which then closes it.
                                ' Example: quota 3 with one leftover gives 4 scenes on the first
                                ' day and 3 on later days. Each closed day moves on one calendar
                                ' day, weekends included.
                                If accumdaycountr >= dayscountr(CurrentStatus) Then
                                    ' Do we have an "odd scene"
                                    If dayscountrr(CurrentStatus) > 0 And Not continuescene Then
                                        continuescene = True
                                        dayscountrr(CurrentStatus) = dayscountrr(CurrentStatus) - 1
                                    Else
                                        continuescene = False
                                        accumdaycountr = 0
                                        strFormHTML = CreateStatusString(lastprintdate.Date, WordCount)
                                        xReport.OpenRow("")
                                        xReport.AddCell(strFormHTML, "colspan=2, align='center'")
                                        xReport.CloseRow()
                                        printthisdate = False
                                        lastprintdate = lastprintdate.Date.AddDays(1)
                                        WordCount = 0
                                    End If
                                Else
                                    continuescene = False
                                End If
                            Else
                                ' When the stage's running total reaches zero, the rest of this
                                ' chapter's scenes are skipped. The date line for that last block
                                ' is written after the chapter loop.
                                Exit For
                            End If
                        End If
                    End If
                Next
            Next

            ' Conclude the last block of scenes
            If CurrentStatus > 0 And hascompleted = True And printthisdate = False Then
                strFormHTML = CreateStatusString(lastprintdate, WordCount)
                xReport.OpenRow("")
                xReport.AddCell(strFormHTML, "colspan=2, align='center'")
                xReport.CloseRow()
                xReport.AddBR(1)
            End If
        Next

        xReport.CloseTable()

        xReport.CloseCell()
        xReport.CloseRow()

        xReport.CloseTable()
        xReport.AddFooter(Lorbeto.App.Title)
        xReport.Show()

        RaiseEvent PrintProgress("Printing Complete")

        'Finished
        clsShared.cSubs.NormalMouse()
        Exit Sub

ErrorHandler:
        clsShared.cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Function CreateStatusString(ByVal PrintDate As Date, ByVal WordCount As Integer) As String
        Try
            ' The 'ddd' format puts the abbreviated weekday name before the date. Any formatting
            ' failure returns a fixed message instead of raising an exception.
            Return "--- <font color=red>Complete by " & Format(PrintDate, "ddd") & " " & PrintDate.Date & "</font>" & New String("-"c, 30) & "(Current total " & WordCount & " words)" & New String("-"c, 10)
        Catch ex As Exception
            Return "--- <font color=red>Complete by ERROR CALCULATING DATE</font>"
        End Try
    End Function

    Private Function NumberDaysLeft(ByVal cProject As clsProject, ByVal Index As Integer, ByVal StartDate As Date) As Integer
        Dim counterdate As Date
        Dim daysleft As Integer = 0
        Try
            counterdate = cProject.DeadlineStartDate(Index)
            If counterdate < StartDate Then counterdate = StartDate
            ' Counts days inclusively, from the later of the stage start and StartDate to the
            ' stage deadline, and clamps the result at zero. Example: starting Monday with a
            ' Wednesday deadline gives 2 + 1 = 3 days. If reading the dates fails, the error is
            ' logged and 0 is returned.
            daysleft = cProject.DeadlineDate(Index).Subtract(counterdate).Days + 1
            If daysleft < 0 Then daysleft = 0
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Return daysleft
    End Function

    Public Event PrintProgress(ByVal ProgressString As String)

End Class
