' Prints a blank one-day worksheet: one row per hour, with a cumulative word target and empty
' cells for the writer to fill in. Three prompts come first. Any cancelled, invalid or zero answer
' ends the method before the busy cursor is set.
Imports System
Imports System.Web
Imports Lorbeto
Imports yW5Lib
Imports SJVars
Public Class clsPrintOneDayWorksheet

    Public Event PrintProgress(ByVal ProgressString As String)

    Public Sub PrintOneDayWorksheet()
        Dim TotalWordsToday As Integer = 0
        Dim dtStartTime As Date
        Dim WordsPerHour As Integer = 0
        Dim intRunningTotal As Integer = 0
        Dim dtCurrentTime As Date

        Try
            ' A non-numeric or cancelled entry makes CInt throw; the value then stays 0, which the
            ' next line treats as a cancel.
            TotalWordsToday = CInt(InputBox("How many words do you want to write today?", , "3000"))
        Catch ex As Exception

        End Try
        If TotalWordsToday = 0 Then Exit Sub

        Try
            WordsPerHour = CInt(InputBox("How many words per hour?", , "500"))
        Catch ex As Exception

        End Try
        If WordsPerHour = 0 Then Exit Sub

        ' Rejects plans that need more than a day: 3000 words at 100 per hour is 30 hours.
        If TotalWordsToday / WordsPerHour > 24 Then
            clsShared.cLang.TransMsgBox("Words per hour x 24 is less than the words you want to write in one day. Please try again with a higher words per hour or a lower total words.")
            Exit Sub
        End If

        Try
            dtStartTime = clsShared.cGetTime.GetTime(#9:00:00 AM#, False, "Starting time")
        Catch ex As Exception

        End Try
        ' A failed GetTime leaves the default Date, whose time is midnight, so a start of exactly
        ' 00:00 also counts as a cancel.
        If dtStartTime.Hour = 0 And dtStartTime.Minute = 0 Then Exit Sub

        SJVars.clsShared.cSubs.BusyMouse()
        Try

            Dim cReport As New Lorbeto.clsReport(clsShared.cLog, clsShared.cSettings, "One day writing worksheet")
            cReport.AddTitle()
            cReport.AddBR(2)
            cReport.SetTableBorder(1)

            cReport.OpenTable("cellpadding=5")

            cReport.OpenRow("")
            cReport.AddCell("End Time")
            cReport.AddCell("New words written")
            cReport.AddCell("Running Total")
            cReport.AddCell("Progressive Target")
            cReport.AddCell("Net +/-")
            cReport.CloseRow()

            dtCurrentTime = dtStartTime
            Do
                dtCurrentTime = dtCurrentTime.AddHours(1)
                cReport.OpenRow("")
                ' Format "HH" keeps only the hour, so a 9:30 start labels its first row 10:00.
                cReport.AddCell(Format(dtCurrentTime, "HH") & ":00")
                cReport.AddCell("")
                cReport.AddCell("")
                intRunningTotal += WordsPerHour
                cReport.AddCell(CStr(intRunningTotal))
                cReport.AddCell("")
                cReport.CloseRow()
                ' The test runs after the row is written: at 3000 words and 500 per hour, the
                ' targets run from 500 to 3500, giving seven rows.
                If intRunningTotal > TotalWordsToday Then Exit Do
            Loop

            cReport.CloseTable()

            cReport.AddFooter(Lorbeto.App.Title)

            cReport.Show()
            RaiseEvent PrintProgress("Printing Complete")

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        SJVars.clsShared.cSubs.NormalMouse()
    End Sub

End Class
