' Shows a project's daily word-count log in a list, where each row holds a date, the word count,
' its change from the row before, and the same two values including unused text. DataToForm stores
' the project and fills the list. The Clipboard button exports the same rows as tab-separated
' text. The reset button rewrites yesterday's and today's entries and then refills the list.
' Window and column layout are read on load and stored on close, both under the key "WordLog".
Option Strict On
Option Explicit On
Imports yW5Lib
Imports SJVars
Imports System.Text
Imports System.Windows.Forms

Public Class frmWordLog

    ''' <summary>
    ''' Set only by DataToForm, and every fill, export and reset reads its WordLogs, so DataToForm
    ''' must run before any of them.
    ''' </summary>
    Private cProjectLocal As clsProject

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Close raises FormClosing, which stores the window and column settings.
        Me.Close()
    End Sub

    Public Sub DataToForm(ByRef cProject As clsProject)
        cProjectLocal = cProject
        FillList()
    End Sub

    ''' <summary>
    ''' Rows follow the enumeration order of WordLogs, and each change is taken against the row
    ''' before it. For example, a previous count of 1200 and a current count of 1500 gives a change
    ''' of 300. The first row's change equals its full count, because both previous values start at
    ''' zero.
    ''' </summary>
    Private Sub FillList()

        Dim cLog As clsWordLog
        Dim intPreviousProgressive = 0
        Dim intPreviousProgressiveUnused = 0

        ' ResumeLayout sits after the Try, so layout resumes even if a log entry throws, and the
        ' rows already added stay in the list.
        ListView1.SuspendLayout()
        ListView1.Items.Clear()

        Try

            For Each cLog In cProjectLocal.WordLogs
                With ListView1
                    With .Items.Add(Format(cLog.LogDate, "yyyy-MM-dd"))
                        .SubItems.Add(CStr(cLog.WordCount))
                        .SubItems.Add(CStr(cLog.WordCount - intPreviousProgressive))
                        .SubItems.Add(CStr(cLog.TotalWordCount))
                        .SubItems.Add(CStr(cLog.TotalWordCount - intPreviousProgressiveUnused))
                    End With
                    intPreviousProgressive = cLog.WordCount
                    intPreviousProgressiveUnused = cLog.TotalWordCount
                End With
            Next

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

        ListView1.ResumeLayout()

    End Sub

    Private Sub frmWordLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        clsShared.cSettings.StoreWindowSettings("WordLog", Me)
        clsShared.cSettings.StoreColumnSettings("WordLog", ListView1)

    End Sub

    Private Sub frmWordLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.Resources.yWriter5_Ico
        clsShared.cSettings.ReadWindowSettings("WordLog", Me, True)
        clsShared.cSettings.ReadColumnSettings("WordLog", ListView1)
    End Sub

    Private Sub cmdResetToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetToday.Click

        Dim dtYesterday As Date

        Try

            If MsgBox("This will move today's wordcount onto yesterday's (no undo!) Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                dtYesterday = Now.Date.Subtract(TimeSpan.FromDays(1))
                ' The project's current totals are written under yesterday's date first and then
                ' under today's date, and the list is refilled afterwards.
                cProjectLocal.WordLogs.UpdateCount(cProjectLocal.Wordcount, cProjectLocal.WordcountWithUnused, dtYesterday)

                cProjectLocal.WordLogs.UpdateCount(cProjectLocal.Wordcount, cProjectLocal.WordcountWithUnused, Now.Date)

                FillList()

            End If

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

    Private Sub cmdClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClip.Click

        Dim sb As New StringBuilder

        Dim intPreviousNormal = 0
        Dim intPreviousUnused = 0

        ' The columns and the running differences match FillList, and the second "With Unused"
        ' column is the change column.
        sb.AppendLine("Date" & vbTab & "Progressive" & vbTab & "Count" & vbTab & "With Unused" & vbTab & "With Unused")

        For Each cLog As clsWordLog In cProjectLocal.WordLogs
            sb.Append(Format(cLog.LogDate, "yyyy-MM-dd") & vbTab)
            sb.Append(CStr(cLog.WordCount) & vbTab)
            sb.Append(CStr(cLog.WordCount - intPreviousNormal) & vbTab)
            sb.Append(CStr(cLog.TotalWordCount) & vbTab)
            sb.Append(CStr(cLog.TotalWordCount - intPreviousUnused))
            sb.AppendLine()

            intPreviousNormal = cLog.WordCount
            intPreviousUnused = cLog.TotalWordCount

        Next

        Clipboard.Clear()
        Clipboard.SetText(sb.ToString, TextDataFormat.Text)

    End Sub

End Class
