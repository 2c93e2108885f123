' Edits a project's settings in a dialog. The constructor keeps the project and gathers the
' numbered deadline labels and field boxes into arrays, which the other methods index. On load,
' unset dates get defaults, the project and stored preferences are copied into the controls, and
' BadValues colours any dates that are out of order. Clicking a date label asks for a date, writes
' it straight into the project and re-runs BadValues. Save copies the remaining controls back to
' the project and shared settings, then hides with OK. Cancel only hides, so dates already chosen
' by clicking, and defaults filled in on load, remain in the project.
Option Strict Off
Option Explicit On
Friend Class frmProjectSettings
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The project being edited. Load reads it and fills in missing dates, the date-label clicks
	''' write deadline dates to it at once, and Save writes everything else.
	''' </summary>
	Private cProject As yW5Lib.clsProject

	Public Sub New(ByRef ProjectClass As yW5Lib.clsProject)
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		cProject = ProjectClass

		Try
			' Index i of each label array stands for stage i+1 of the project's 1-based
			' DeadlineDate and DeadlineStartDate properties, and the arrays' length of five drives
			' every date loop. txtField(i) likewise maps to FieldTitle(i+1).
			lblFinish = New Label() {lblFinish0, lblFinish1, lblFinish2, lblFinish3, lblFinish4}
			lblDeadlineEnd = New Label() {lblDeadlineEnd0, lblDeadlineEnd1, lblDeadlineEnd2, lblDeadlineEnd3, lblDeadlineEnd4}
			lblDeadlineStart = New Label() {lblDeadlineStart0, lblDeadlineStart1, lblDeadlineStart2, lblDeadlineStart3, lblDeadlineStart4}
			txtField = New TextBox() {txtField0, txtField1, txtField2, txtField3}
		Catch ex As Exception
			SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try
	End Sub
	''' <summary>
	''' Filled in the constructor, and indexed by position rather than by control name everywhere
	''' else.
	''' </summary>
	Private lblFinish() As Label
	Private lblDeadlineEnd() As Label
	Private lblDeadlineStart() As Label
	Private txtField() As TextBox
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Setting DialogResult is what ends a modal ShowDialog. Project dates changed through the
		' label clicks are not rolled back here.
		DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Hide()
	End Sub

	Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
		Dim i As Integer
		Dim DR As MsgBoxResult
		Dim sMsg As String

		' sMsg names the current step, so the error handler can log which stage of saving failed.
		On Error GoTo procError

		sMsg = "Checking for invalid dates"
		If BadValues() Then
			' Answering Yes returns the user to the form to correct the dates. Answering No goes
			' on and saves the out-of-order dates as they are.
			DR = SJVars.clsShared.cLang.TransMsgBox("You have invalid dates in your settings. Do you want to edit them?", MsgBoxStyle.YesNo)
			If DR = MsgBoxResult.Yes Then
				Exit Sub
			End If
		End If

		' Unlike the date check, a password problem always blocks saving.
		If PasswordSettingsOkay() = False Then
			SJVars.clsShared.cLang.TransMsgBox("Your password is blank or the second entry doesn't match the first")
			Exit Sub
		End If

		sMsg = "Storing deadline dates"
		' Each label's text is parsed back with DateValue, so lblDeadlineEnd(0) becomes
		' DeadlineDate(1) and lblDeadlineEnd(4) becomes DeadlineDate(5).
		For i = 0 To lblDeadlineEnd.Length - 1
			cProject.DeadlineDate(i + 1) = DateValue(lblDeadlineEnd(i).Text)
			cProject.DeadlineStartDate(i + 1) = DateValue(lblDeadlineStart(i).Text)
		Next i

		sMsg = "Storing field titles"
		For i = 0 To 3
			cProject.FieldTitle(i + 1) = txtField(i).Text
		Next i

		sMsg = "Storing bio & author name"
		cProject.AuthorBio = txtBio.Text
		cProject.AuthorName = txtAuthor.Text

		sMsg = "Storing title & description"
		cProject.Title = txtTitle.Text
		cProject.DescText = txtDesc.Text

		' These three values go to the shared application settings, not to the project, so they
		' apply beyond this project.
		SJVars.clsShared.cSettings.sSet("OverwriteExport", chkOverWrite.Checked)
		SJVars.clsShared.cSettings.sSet("CollabUser", txtCollabUser.Text)
		SJVars.clsShared.cSettings.sSet("CollabOffset", txtCollabOffset.Text)
		cProject.Collab = chkCollab.Checked
		cProject.CollabFolder = txtCollabFolder.Text

		' The header name is trimmed because the edit-header button combines it with the project
		' path.
		cProject.LatexHeaderFile = txtLatexHeader.Text.Trim()

		cProject.LatexSingleQuotes = chkLatexSingleQuotes.Checked
		cProject.LatexSuppressChapterTitles = chkLatexSuppressTitles.Checked
		' The combo's position is stored, not its text; Load restores it through SelectedIndex.
		cProject.LatexSceneDividerStyle = cmbLatexSceneDivider.SelectedIndex

		cProject.HtmlSceneDivider = cmbHtmlSceneDivider.Text
		cProject.HtmlEncoding = cmbHTMLEncoding.Text
		cProject.HtmlUnicode = chkHTMLUnicode.Checked

		cProject.UsePassword = chkSetPassword.Checked
		' Turning the password option off also clears the stored password.
		If cProject.UsePassword Then
			cProject.Password = txtPassword.Text
		Else
			cProject.Password = ""
		End If

		DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Hide()


		Exit Sub

' After logging, the method exits without setting DialogResult or hiding, so the dialog stays
' open. Any values assigned before the failure are already in the project.
procError:

		SJVars.clsShared.cLog.AddAction(sMsg, System.Reflection.MethodBase.GetCurrentMethod)
		SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)

		Exit Sub
		Resume Next

	End Sub

    ''' <summary>
    ''' Returns True when no password is wanted. Otherwise both boxes must hold the same non-empty
    ''' text: "abc" and "abd" give False, and so does an empty first box.
    ''' </summary>
    Private Function PasswordSettingsOkay() As Boolean
        PasswordSettingsOkay = True
        If Me.chkSetPassword.Checked Then
            If txtPassword.Text.Length = 0 Then
                PasswordSettingsOkay = False
            ElseIf txtPassword.Text <> txtPasswordCopy.Text Then
                PasswordSettingsOkay = False
            End If
        End If
    End Function

    Private Sub frmProjectSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saved under the "Project" key, which Load reads back through ReadWindowSettings.
        SJVars.clsShared.cSettings.StoreWindowSettings("Project", Me)
    End Sub

    Private Sub frmEditProject_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        On Error GoTo procError

        Me.Icon = My.Resources.yWriter5_Ico

        SJVars.clsShared.cSettings.ReadWindowSettings("Project", Me, True)

        ' If stage 5 starts after its end date, its start is moved to the day before the end. An
        ' end of OA date 45000 gives a start of 44999.
        If cProject.DeadlineStartDate(5) > cProject.DeadlineDate(5) Then
            cProject.DeadlineStartDate(5) = Date.FromOADate(cProject.DeadlineDate(5).ToOADate - 1)
        End If

        If modVariables.EnableCollab = False Then
            TabControl1.TabPages.Remove(TabPageCollab)
        End If

        For i = 0 To lblDeadlineEnd.Length - 1

            ' A date equal to OA 0 counts as unset. Stage i+1 then defaults to today+30i through
            ' today+30(i+1)-1, so stage 1 covers days 0–29 and stage 2 covers days 30–59. These
            ' back-to-back blocks pass both BadValues checks.
            If cProject.DeadlineStartDate(i + 1) = Date.FromOADate(0) Then
                cProject.DeadlineStartDate(i + 1) = Now.Date.AddDays(i * 30)
            End If
            If cProject.DeadlineDate(i + 1) = Date.FromOADate(0) Then
                cProject.DeadlineDate(i + 1) = Now.Date.AddDays(((i + 1) * 30) - 1)
            End If

            ' Only the first four stages get a translated status-name caption; the fifth label
            ' keeps its own caption.
            If i < lblDeadlineEnd.Length - 1 Then
                lblFinish(i).Text = SJVars.clsShared.cLang.GetTranslation(StatusNames(i + 1), ":")
            End If

            ' Under Option Strict Off, each Date becomes label text here, which BadValues and Save
            ' later parse with DateValue.
            lblDeadlineEnd(i).Text = cProject.DeadlineDate(i + 1).Date
            lblDeadlineStart(i).Text = cProject.DeadlineStartDate(i + 1).Date

        Next i

        If modVariables.Registered = False Then
            ' The password panel is shown only when the Registered flag is set.
            pnlPassword.Visible = False
        Else
            pnlPassword.Visible = True
        End If

        For i = 0 To 3
            txtField(i).Text = cProject.FieldTitle(i + 1)
        Next i
        txtBio.Text = cProject.AuthorBio
        Me.txtAuthor.Text = cProject.AuthorName

        txtTitle.Text = cProject.Title
        txtDesc.Text = cProject.DescText

        chkCollab.Checked = cProject.Collab
        txtCollabFolder.Text = cProject.CollabFolder

        ' Called only so the labels get their colours; the result is ignored here.
        BadValues()

        If cProject.UsePassword Then
            chkSetPassword.Checked = True
            txtPassword.Text = cProject.Password
            txtPasswordCopy.Text = cProject.Password
        Else
            chkSetPassword.Checked = False
        End If

        ' Translation is skipped when the current language is English.
        If SJVars.clsShared.cLang.CurrentLanguage <> "English" Then
            Me.Text = SJVars.clsShared.cLang.GetTranslation(Me.Text)
            SJVars.clsShared.cLang.TranslateForm(Me)
        End If

        chkOverWrite.Checked = SJVars.clsShared.cSettings.sGet("OverwriteExport", False)
        txtLatexHeader.Text = cProject.LatexHeaderFile

        chkLatexSingleQuotes.Checked = cProject.LatexSingleQuotes
        chkLatexSuppressTitles.Checked = cProject.LatexSuppressChapterTitles

        txtCollabUser.Text = SJVars.clsShared.cSettings.sGet("CollabUser", "")
        txtCollabOffset.Text = SJVars.clsShared.cSettings.sGet("CollabOffset", "")

        cmbLatexSceneDivider.SelectedIndex = cProject.LatexSceneDividerStyle
        cmbHtmlSceneDivider.Text = cProject.HtmlSceneDivider
        ' An empty encoding is treated as never set, so it defaults to "utf8" with the Unicode box
        ' ticked.
        If cProject.HtmlEncoding = "" Then
            cmbHTMLEncoding.Text = "utf8"
            chkHTMLUnicode.Checked = True
        Else
            cmbHTMLEncoding.Text = cProject.HtmlEncoding
            chkHTMLUnicode.Checked = cProject.HtmlUnicode
        End If

        SJVars.clsShared.cFormFont.SetFormFont(Me, SJVars.clsShared.cSettings.sGet("FormFont", modVariables.DefaultUIFont.Name), SJVars.clsShared.cSettings.sGet("UIFontSize", modVariables.DefaultUIFont.Size))


        Exit Sub

' An error stops loading, so controls after the failing step keep their designer values.
procError:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)

        Exit Sub
        Resume Next

    End Sub

    Private Sub lblDeadline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
      Handles lblDeadlineEnd0.Click, lblDeadlineEnd1.Click, lblDeadlineEnd2.Click, lblDeadlineEnd3.Click, lblDeadlineEnd4.Click
        ' Prompts for a new date

        Dim dDate As Date
        Dim lLabel As System.Windows.Forms.Label

        On Error GoTo procError

        lLabel = eventSender
        With lLabel

            ' Tag holds the stage number. Only tags 1 to 5 prompt, and tag 5 gets the
            ' project-completion caption.
            Select Case CInt(.Tag)
                Case 1 To 5
                    ' Unparseable text is replaced with today, so DateValue can give the picker a
                    ' starting date.
                    If Not IsDate(.Text) Then .Text = CStr(Now.Date)
                    If CInt(.Tag) = 5 Then
                        dDate = SJVars.clsShared.cGetDate.GetDate(SJVars.clsShared.cLang.GetTranslation("Project completion date"), DateValue(.Text))
                    Else
                        dDate = SJVars.clsShared.cGetDate.GetDate(SJVars.clsShared.cLang.GetTranslation(StatusNames(CInt(.Tag))) & " " & SJVars.clsShared.cLang.GetTranslation("deadline date"), DateValue(.Text))
                    End If
                    ' A result of OA 0 is treated as a cancelled prompt, which leaves both the
                    ' label and the project unchanged.
                    If CLng(dDate.ToOADate) <> 0 Then
                        .Text = dDate.Date
                        ' The new end date goes into the project at once, not at Save.
                        cProject.DeadlineDate(CInt(.Tag)) = dDate.Date
                    End If
            End Select

        End With

        ' Recolours all labels, because one changed end date can affect its own stage and the next
        ' stage's start.
        BadValues()

        Exit Sub

procError:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)

        Exit Sub
        Resume Next

    End Sub

    Private Sub lblDeadlineStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
      Handles lblDeadlineStart4.Click, lblDeadlineStart0.Click, lblDeadlineStart1.Click, lblDeadlineStart2.Click, lblDeadlineStart3.Click
        ' Prompts for a new date

        Dim dDate As Date
        Dim lLabel As System.Windows.Forms.Label
        Dim iRating As Integer

        On Error GoTo procError

        lLabel = eventSender
        With lLabel
            ' Tag is used directly as the stage number, both for the prompt caption and as the
            ' DeadlineStartDate index.
            iRating = CInt(.Tag)
            If IsDate(.Text) = False Then .Text = CStr(Now.Date)
            dDate = SJVars.clsShared.cGetDate.GetDate(SJVars.clsShared.cLang.GetTranslation(StatusNames(iRating)) & " " & SJVars.clsShared.cLang.GetTranslation("start date"), DateValue(.Text))
            ' As with end dates, an OA 0 result from the picker counts as cancelled.
            If CLng(dDate.Date.ToOADate) <> 0 Then
                .Text = dDate.Date
                cProject.DeadlineStartDate(iRating) = dDate.Date
            End If
        End With

        BadValues()

        Exit Sub

procError:

        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)

        Exit Sub
        Resume Next

    End Sub

    Private Sub cmdDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefault.Click
        Dim i As Integer
        For i = 0 To txtField.Length - 1
            ' Resets the four field-title boxes from the built-in defaults. The project itself
            ' changes only if Save is pressed.
            txtField(i).Text = yW5Lib.modConst.FieldDefault(i + 1)
        Next i
    End Sub

    ''' <summary>
    ''' Runs two checks: a stage whose end is before its start turns its end label dark red, and a
    ''' stage whose start is before the previous stage's end turns its start label dark red. Labels
    ''' that pass are reset to the normal colour. Returns True if any check fails. For example, a
    ''' stage 2 start of 10 Jan against a stage 1 end of 15 Jan marks stage 2's start.
    ''' </summary>
    Private Function BadValues() As Boolean
        Dim i As Integer

        On Error GoTo procError

        ' Runs first so the DateValue calls below get text that parses.
        FixDates()

        For i = 0 To lblDeadlineEnd.Length - 1

            If DateValue(lblDeadlineEnd(i).Text) < DateValue(lblDeadlineStart(i).Text) Then
                lblDeadlineEnd(i).ForeColor = Lorbeto.cColours.DarkRedInk
                BadValues = True
            Else
                lblDeadlineEnd(i).ForeColor = System.Drawing.SystemColors.WindowText
            End If

        Next i

        ' Starts at 1 because the first stage has no earlier stage to compare with.
        For i = 1 To lblDeadlineStart.Length - 1

            If DateValue(lblDeadlineStart(i).Text) < DateValue(lblDeadlineEnd(i - 1).Text) Then
                lblDeadlineStart(i).ForeColor = Lorbeto.cColours.DarkRedInk
                BadValues = True
            Else
                lblDeadlineStart(i).ForeColor = System.Drawing.SystemColors.WindowText
            End If

        Next i


        Exit Function

procError:

        ' After an error, the function returns whatever BadValues was set to before the failure.
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)

        Exit Function
        Resume Next

    End Function

    ''' <summary>
    ''' Replaces label text that is not a date with today's date, for array indices 1 to 4 of both
    ''' arrays.
    ''' </summary>
    Private Sub FixDates()
        Dim i As Integer

        On Error GoTo procError

        For i = 1 To lblDeadlineEnd.Length - 1
            If Not IsDate(lblDeadlineEnd(i).Text) Then
                lblDeadlineEnd(i).Text = CStr(Now.Date)
            End If
            If Not IsDate(lblDeadlineStart(i).Text) Then
                lblDeadlineStart(i).Text = CStr(Now.Date)
            End If
        Next i

        Exit Sub

procError:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)

        Exit Sub
        Resume Next

    End Sub
    Private Sub _Frame_2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub

    Private Sub cmdLoadLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditHeader.Click
        ' Path.Combine returns the second part unchanged when it is an absolute path, so both a
        ' bare name and a full path from the file picker open correctly.
        SJVars.clsShared.cFile.RunFile(IO.Path.Combine(cProject.ProjectPath, txtLatexHeader.Text))
    End Sub

    Private Sub cmdSaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim SaveFilename As String
        SaveFilename = SJVars.clsShared.cFileSel.GetOutputFilename("Specify a layout file", cProject.ProjectPath, "Layout.txt", "*.txt")
        ' An empty name from the picker means the user cancelled, so nothing is written.
        If SaveFilename <> "" Then
            SJVars.clsShared.cFile.WriteUnicodeForced(SaveFilename, txtLatexHeader.Text)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefaultLatex.Click
        ' Writes the built-in header into the project folder and stores only its file name, which
        ' the edit-header button resolves against the project path.
        SJVars.clsShared.cFile.WriteUnicodeForced(IO.Path.Combine(cProject.ProjectPath, "LaTeXDefaultHeader.txt"), My.Resources.LatexHeader)
        txtLatexHeader.Text = "LaTeXDefaultHeader.txt"
    End Sub


    Private Sub cmdLatex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLatex.Click
        SJVars.clsShared.cWWW.WebSiteVisit("https://www.writer-help.example/faq/exporting")
    End Sub


    Private Sub cmdSelectImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImage.Click
        Dim Filename As String

        Try
            ' Whatever the picker returns is stored as is, possibly a full path; an empty result
            ' leaves the box unchanged.
            Filename = SJVars.clsShared.cFileSel.AskForFilename("Select a LaTeX header file", cProject.ProjectPath, "*.txt")
            If Filename <> "" Then
                txtLatexHeader.Text = Filename
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Opens the project folder itself.
        SJVars.clsShared.cFile.RunFile(cProject.ProjectPath)
    End Sub

    ''' <summary>
    ''' Hiding the password boxes keeps their text, but Save clears the project password whenever
    ''' this box is unticked.
    ''' </summary>
    Private Sub chkSetPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetPassword.CheckedChanged
        If chkSetPassword.Checked Then
            txtPassword.Visible = True
            txtPasswordCopy.Visible = True
            GroupBoxPW.Visible = True
        Else
            txtPassword.Visible = False
            txtPasswordCopy.Visible = False
            GroupBoxPW.Visible = False
        End If
    End Sub

    Private Sub cmbSceneDivider_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLatexSceneDivider.SelectedIndexChanged

    End Sub

    Private Sub chkOverWrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOverWrite.CheckedChanged

    End Sub

    ''' <summary>
    ''' Only enables or disables the collaboration boxes. Save stores their values whether or not
    ''' they are enabled.
    ''' </summary>
    Private Sub chkCollab_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCollab.CheckedChanged
        If chkCollab.Checked Then
            txtCollabUser.Enabled = True
            txtCollabOffset.Enabled = True
            txtCollabFolder.Enabled = True
        Else
            txtCollabUser.Enabled = False
            txtCollabOffset.Enabled = False
            txtCollabFolder.Enabled = False
        End If
    End Sub

    Private Sub txtCollabUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCollabUser.TextChanged

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim f As New WelvoTix.frmClientSettings
        f.ShowDialog()
        f.Dispose()
        ' The settings file is saved as soon as the sub-dialog closes, whether or not this form is
        ' later saved or cancelled.
        SJVars.clsShared.cSettings.SaveSettings(SETTINGS_FILE)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim f As New WelvoTix.frmServerSettings
        f.ShowDialog()
        f.Dispose()
        ' Saves the settings file the same way as the client-settings button, independent of this
        ' form's Save or Cancel.
        SJVars.clsShared.cSettings.SaveSettings(SETTINGS_FILE)
    End Sub
End Class
