''' <summary>
''' Dialog that sets a project's word-count target between a start and an end date and shows
''' progress toward it. The constructor receives the project; Load fills the labels and boxes from
''' it while SuppressChange blocks Recalc, then runs Recalc once. Clicking either date label and
''' editing either count box also call Recalc, which works out days left, words per day and the
''' progress bar. Save writes the dates and counts back to the project and calls QuickSave before
''' closing, while Exit closes without saving.
''' </summary>
Friend Class frmWordTarget

    ''' <summary>
    ''' Starts True so that Recalc exits at once if control events fire during InitializeComponent.
    ''' </summary>
    Private SuppressChange As Boolean = True
    Private cProject As yW5Lib.clsProject

    Public Sub New(ByRef ProjectClass As yW5Lib.clsProject)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        SuppressChange = False
        cProject = ProjectClass
    End Sub

    Private Sub cmdCopy_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdCopy.Click
        ' Setting Text raises TextChanged, which already runs Recalc, so the explicit call
        ' recalculates a second time.
        txtStartCount.Text = lblProjCount.Text
        Recalc()
    End Sub

    Private Sub cmdExit_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdExit.Click
        Close()

        ' Lets pending window messages be processed after the form closes.
        Lorbeto.cDelay.DoEvents()
    End Sub

    Private Sub cmdSave_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdSave.Click
        SaveValues()
        Close()

        Lorbeto.cDelay.DoEvents()
    End Sub

    Private Sub frmWordTarget_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        On Error GoTo PROC_ERR
        SuppressChange = True

        lblStatus.Text = ""
        Text = "Project word count target (yWriter (c) Lorbeto Software)"
        Icon = My.Resources.yWriter5_Ico
        lblTitle.Text = cProject.Title
        lblAuthor.Text = cProject.AuthorName
        lblProjCount.Text = cProject.Wordcount()
        ' A date whose OLE value truncates to zero or less counts as unset, so the end date
        ' defaults to 30 days from today and the start date to today.
        If CLng(cProject.WordTargetEndDate.ToOADate()) > 0 Then
            lblEndDate.Text = cProject.WordTargetEndDate
        Else
            lblEndDate.Text = DateAndTime.Now.Date().AddDays(30)

        End If
        If CLng(cProject.WordTargetStartDate.ToOADate()) > 0 Then
            lblStartDate.Text = cProject.WordTargetStartDate
        Else
            lblStartDate.Text = DateAndTime.Now.Date
        End If
        txtWordsToWrite.Text = cProject.WordTarget
        txtStartCount.Text = cProject.WordCountStart
        SuppressChange = False
        Recalc()
        Exit Sub
PROC_ERR:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' Re-entry guard for Recalc; each early exit resets it to False before returning.
    ''' </summary>
    Private g As Boolean
    Private Sub Recalc()
        On Error GoTo PROC_ERR
        If SuppressChange Then Exit Sub
        If g Then Exit Sub
        g = True
        Dim cProgress As New Lorbeto.clsProgress
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 1
        ProgressBar1.Value = 0
        lblStart.Text = ""
        lblMid.Text = ""
        lblEnd.Text = ""
        lblTotalWords.Text = ""
        lblEnd.ForeColor = System.Drawing.SystemColors.WindowText
        lblWordsPerDay.Text = "N/A"
        lblNumDays.Text = "N/A"
        lblStatus.Text = ""
        Dim numdays As Integer
        Dim wordseach As Integer
        Dim Start As Integer
        Start = Val(txtStartCount.Text)
        ' Once the start date has passed, days run from today's whole date to the end date,
        ' excluding today (today 15th, end 19th gives 4). Otherwise they run inclusively from
        ' start to end (10th to 19th gives 10).
        If Now > DateValue(lblStartDate.Text) Then
            numdays = DateValue(lblEndDate.Text).ToOADate() - CInt(Fix(Now.ToOADate()))
        Else
            numdays = DateValue(lblEndDate.Text).ToOADate() - DateValue(lblStartDate.Text).ToOADate() + 1
        End If
        ' Zero or negative days leave the results at N/A and turn the end label red.
        If numdays <= 0 Then
            lblStatus.Text = "Please ensure the end date is ahead of today's date"
            lblEnd.ForeColor = Lorbeto.cColours.RedInk
            g = False
            Exit Sub
        End If
        lblNumDays.Text = numdays
        'READS VALUES FROM THE THREE PARAMETER BOXES*****************
        If txtWordsToWrite.Text = 0 Then
            lblStatus.Text = "Need a TARGET word count"
            g = False
            Exit Sub
        End If
        Dim WordsDone As Integer
        Dim SessionAim As Integer
        Dim ActualPercent As Single
        'THEY ARE CONVERTED TO NUMBERS*******************
        WordsDone = lblProjCount.Text - Val(txtStartCount.Text)
        SessionAim = Val(txtWordsToWrite.Text)
        ActualPercent = WordsDone / (SessionAim + 0.0001)
        ' The Double quotient is rounded to the nearest integer on assignment.
        wordseach = (SessionAim - WordsDone) / numdays
        ' Only a surplus counts as achieved; exactly reaching the target shows 0 words per day.
        If SessionAim - WordsDone < 0 Then
            lblStatus.Text = "Word count achieved"
            g = False
            Exit Sub
        Else
            lblWordsPerDay.Text = wordseach
        End If

        ' Expected finished count, start plus target (10000 + 5000 gives 15000).
        lblTotalWords.Text = Start + SessionAim
        lblMid.Text = WordsDone & " done (" & Format(ActualPercent, "0.0%") & ")"
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = SessionAim
        ProgressBar1.Value = WordsDone
        lblStatus.Text = "You need to write " & (SessionAim - WordsDone) & " more words"
        lblStart.Text = Start
        lblEnd.Text = Start + SessionAim
        g = False
        Exit Sub
PROC_ERR:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub SaveValues()
        ' Each failing assignment is skipped and the remaining fields are still stored before
        ' QuickSave writes the project.
        On Error Resume Next

        cProject.WordTargetEndDate = DateValue(lblEndDate.Text)
        cProject.WordTargetStartDate = DateValue(lblStartDate.Text)
        cProject.WordCountStart = CInt(txtStartCount.Text)
        cProject.WordTarget = CInt(txtWordsToWrite.Text)
        cProject.QuickSave()
    End Sub

    Private Sub frmWordTarget_FormClosing(eventSender As Object, eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is read and written back unchanged, so this handler does not alter whether the
        ' form closes.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As CloseReason = eventArgs.CloseReason

        eventArgs.Cancel = Cancel
    End Sub
    Private Sub lblEndDate_Click(eventSender As Object, eventArgs As EventArgs) Handles lblEndDate.Click
        On Error GoTo PROC_ERR

        Dim CurrentDate As DateTime
        ' Non-date text is replaced with today so that DateValue gets a parseable value.
        If Not IsDate(lblEndDate.Text) Then lblEndDate.Text = Now.Date
        CurrentDate = SJVars.clsShared.cGetDate.GetDate("End date", DateValue(lblEndDate.Text))
        ' A zero date from GetDate leaves the label unchanged; Recalc runs either way.
        If CLng(CurrentDate.ToOADate()) <> 0 Then
            lblEndDate.Text = CurrentDate.Date
        End If
        Recalc()
        Exit Sub
PROC_ERR:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub
    Private Sub lblStartDate_Click(eventSender As Object, eventArgs As EventArgs) Handles lblStartDate.Click
        On Error GoTo PROC_ERR

        Dim CurrentDate As DateTime
        ' Same flow as the end date, for the start date.
        If Not IsDate(lblStartDate.Text) Then lblStartDate.Text = Now.Date
        CurrentDate = SJVars.clsShared.cGetDate.GetDate("Start date", DateValue(lblStartDate.Text))
        If CLng(CurrentDate.ToOADate()) <> 0 Then
            lblStartDate.Text = CurrentDate.Date
        End If
        Recalc()
        Exit Sub
PROC_ERR:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub txtEndCount_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtWordsToWrite.TextChanged
        Recalc()
    End Sub

    Private Sub txtStartCount_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtStartCount.TextChanged
        Recalc()
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        SJVars.clsShared.cLang.TransMsgBox("Enter the start and end dates, number of words to write and your starting word count.(Target is the number of words you have to write between the given dates, NOT the finished word count.")
    End Sub
End Class
