<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmWordTarget
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdCopy As System.Windows.Forms.Button
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents txtWordsToWrite As System.Windows.Forms.TextBox
    Public WithEvents txtStartCount As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents lblTotalWords As System.Windows.Forms.Label
    Public WithEvents lblMid As System.Windows.Forms.Label
    Public WithEvents lblEnd As System.Windows.Forms.Label
    Public WithEvents lblStart As System.Windows.Forms.Label
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents lblNumDays As System.Windows.Forms.Label
    Public WithEvents lblWordsPerDay As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents lblProjCount As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblStartDate As System.Windows.Forms.Label
    Public WithEvents lblEndDate As System.Windows.Forms.Label
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.txtWordsToWrite = New System.Windows.Forms.TextBox()
        Me.txtStartCount = New System.Windows.Forms.TextBox()
        Me.lblTotalWords = New System.Windows.Forms.Label()
        Me.lblMid = New System.Windows.Forms.Label()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.lblNumDays = New System.Windows.Forms.Label()
        Me.lblWordsPerDay = New System.Windows.Forms.Label()
        Me.lblProjCount = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblAuthor = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdCopy
        '
        Me.cmdCopy.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCopy.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopy.Location = New System.Drawing.Point(156, 194)
        Me.cmdCopy.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopy.Size = New System.Drawing.Size(128, 24)
        Me.cmdCopy.TabIndex = 23
        Me.cmdCopy.Text = "^ Copy value ^"
        Me.ToolTip1.SetToolTip(Me.cmdCopy, "Reads this value from 'Words in Project Now'")
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'txtWordsToWrite
        '
        Me.txtWordsToWrite.AcceptsReturn = True
        Me.txtWordsToWrite.BackColor = System.Drawing.SystemColors.Window
        Me.txtWordsToWrite.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWordsToWrite.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.txtWordsToWrite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWordsToWrite.Location = New System.Drawing.Point(426, 159)
        Me.txtWordsToWrite.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtWordsToWrite.MaxLength = 6
        Me.txtWordsToWrite.Name = "txtWordsToWrite"
        Me.txtWordsToWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWordsToWrite.Size = New System.Drawing.Size(128, 25)
        Me.txtWordsToWrite.TabIndex = 10
        Me.txtWordsToWrite.Text = "50000"
        Me.txtWordsToWrite.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtWordsToWrite, "This is the NET TOTAL words you want to write in the specified time.")
        '
        'txtStartCount
        '
        Me.txtStartCount.AcceptsReturn = True
        Me.txtStartCount.BackColor = System.Drawing.SystemColors.Window
        Me.txtStartCount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStartCount.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.txtStartCount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStartCount.Location = New System.Drawing.Point(156, 160)
        Me.txtStartCount.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtStartCount.MaxLength = 6
        Me.txtStartCount.Name = "txtStartCount"
        Me.txtStartCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStartCount.Size = New System.Drawing.Size(128, 25)
        Me.txtStartCount.TabIndex = 9
        Me.txtStartCount.Text = "0"
        Me.txtStartCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtStartCount, "Set to Current Word Count or higher if you have already started this project.")
        '
        'lblTotalWords
        '
        Me.lblTotalWords.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalWords.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalWords.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotalWords.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblTotalWords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalWords.Location = New System.Drawing.Point(353, 256)
        Me.lblTotalWords.Name = "lblTotalWords"
        Me.lblTotalWords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalWords.Size = New System.Drawing.Size(128, 33)
        Me.lblTotalWords.TabIndex = 25
        Me.lblTotalWords.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblTotalWords, "Number of words in project.")
        '
        'lblMid
        '
        Me.lblMid.BackColor = System.Drawing.SystemColors.Control
        Me.lblMid.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMid.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblMid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMid.Location = New System.Drawing.Point(156, 426)
        Me.lblMid.Name = "lblMid"
        Me.lblMid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMid.Size = New System.Drawing.Size(289, 28)
        Me.lblMid.TabIndex = 22
        Me.lblMid.Text = "0"
        Me.lblMid.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblMid, "Completed word count")
        '
        'lblEnd
        '
        Me.lblEnd.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEnd.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnd.Location = New System.Drawing.Point(451, 426)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEnd.Size = New System.Drawing.Size(103, 28)
        Me.lblEnd.TabIndex = 21
        Me.lblEnd.Text = "0"
        Me.lblEnd.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.lblEnd, "Target word count")
        '
        'lblStart
        '
        Me.lblStart.BackColor = System.Drawing.SystemColors.Control
        Me.lblStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStart.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStart.Location = New System.Drawing.Point(41, 426)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStart.Size = New System.Drawing.Size(96, 28)
        Me.lblStart.TabIndex = 20
        Me.lblStart.Text = "0"
        Me.ToolTip1.SetToolTip(Me.lblStart, "Starting word count")
        '
        'lblNumDays
        '
        Me.lblNumDays.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumDays.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumDays.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumDays.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblNumDays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumDays.Location = New System.Drawing.Point(156, 328)
        Me.lblNumDays.Name = "lblNumDays"
        Me.lblNumDays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumDays.Size = New System.Drawing.Size(128, 33)
        Me.lblNumDays.TabIndex = 16
        Me.lblNumDays.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblNumDays, "Target - (Current Count - Starting Count) / Days Left")
        '
        'lblWordsPerDay
        '
        Me.lblWordsPerDay.BackColor = System.Drawing.SystemColors.Control
        Me.lblWordsPerDay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWordsPerDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWordsPerDay.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblWordsPerDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWordsPerDay.Location = New System.Drawing.Point(353, 328)
        Me.lblWordsPerDay.Name = "lblWordsPerDay"
        Me.lblWordsPerDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWordsPerDay.Size = New System.Drawing.Size(128, 33)
        Me.lblWordsPerDay.TabIndex = 15
        Me.lblWordsPerDay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblWordsPerDay, "Target - (Current Count - Starting Count) / Days Left")
        '
        'lblProjCount
        '
        Me.lblProjCount.BackColor = System.Drawing.SystemColors.Control
        Me.lblProjCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProjCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProjCount.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblProjCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProjCount.Location = New System.Drawing.Point(156, 256)
        Me.lblProjCount.Name = "lblProjCount"
        Me.lblProjCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProjCount.Size = New System.Drawing.Size(128, 33)
        Me.lblProjCount.TabIndex = 13
        Me.lblProjCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblProjCount, "Number of words in project.")
        '
        'lblStartDate
        '
        Me.lblStartDate.BackColor = System.Drawing.SystemColors.Window
        Me.lblStartDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDate.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartDate.Location = New System.Drawing.Point(156, 115)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDate.Size = New System.Drawing.Size(128, 27)
        Me.lblStartDate.TabIndex = 2
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblStartDate, "Project Deadline")
        '
        'lblEndDate
        '
        Me.lblEndDate.BackColor = System.Drawing.SystemColors.Window
        Me.lblEndDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEndDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEndDate.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEndDate.Location = New System.Drawing.Point(426, 115)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEndDate.Size = New System.Drawing.Size(128, 28)
        Me.lblEndDate.TabIndex = 1
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblEndDate, "Project Deadline")
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(501, 503)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(84, 43)
        Me.cmdSave.TabIndex = 27
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(21, 502)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(84, 43)
        Me.cmdExit.TabIndex = 11
        Me.cmdExit.Text = "Cancel"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(317, 230)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(209, 26)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Total words at end date:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(85, 454)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(430, 33)
        Me.lblStatus.TabIndex = 19
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(128, 305)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(183, 23)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Number of days left:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(317, 305)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(195, 23)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Words to write per day:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(116, 230)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(195, 26)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Words in Project now:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(314, 163)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(106, 24)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Words to write:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(41, 163)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(110, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Starting count:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(53, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(97, 27)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Start Date:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(326, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(93, 28)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "End Date:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdHelp
        '
        Me.cmdHelp.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdHelp.Location = New System.Drawing.Point(182, 502)
        Me.cmdHelp.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(87, 43)
        Me.cmdHelp.TabIndex = 28
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(41, 394)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(513, 19)
        Me.ProgressBar1.TabIndex = 29
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Location = New System.Drawing.Point(168, 19)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(317, 27)
        Me.lblTitle.TabIndex = 30
        '
        'lblAuthor
        '
        Me.lblAuthor.BackColor = System.Drawing.SystemColors.Window
        Me.lblAuthor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAuthor.Location = New System.Drawing.Point(168, 58)
        Me.lblAuthor.Name = "lblAuthor"
        Me.lblAuthor.Size = New System.Drawing.Size(317, 28)
        Me.lblAuthor.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(51, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(97, 27)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Project Title:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(51, 59)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(97, 27)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Author:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmWordTarget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(597, 559)
        Me.Controls.Add(Me.lblAuthor)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.txtWordsToWrite)
        Me.Controls.Add(Me.txtStartCount)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblTotalWords)
        Me.Controls.Add(Me.lblMid)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblNumDays)
        Me.Controls.Add(Me.lblWordsPerDay)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblProjCount)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWordTarget"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Word Count Target"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblAuthor As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
End Class
