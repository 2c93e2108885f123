' Lets the user choose which chapters to export or print: a first-to-last range, one saved preset,
' or all presets, plus an optional viewpoint character, tag filter, printer and mobi/epub
' exporter. The constructor fills the chapter, preset, exporter and viewpoint lists from the
' project, and the caller shows or hides optional controls through the Enable/Hide methods. OK or
' All turn the chosen option into the public result fields, and the caller reads them once the
' dialog is gone. Mobi/epub checkbox states live in project variables that InitChapterExporter
' reads and SaveChapterExporter writes back.
Option Strict Off
Option Explicit On
Imports BelroZa.XMLClasses
Imports SJVars.clsShared
Imports yW5Lib
''' <summary>
''' Results are read from the public fields after the dialog closes; Cancelled tells the caller
''' whether to use them.
''' </summary>
Friend Class frmPickChapters
	Inherits System.Windows.Forms.Form
    Public Cancelled As Boolean
    ''' <summary>
    ''' Chapter IDs in chapter order (or in the preset's order), keyed by the ID's string form.
    ''' Chapters marked Unused are left out unless WithUnused is set.
    ''' </summary>
    Public PickedIDs As New clsCollection(Of Integer)
    Public PickedScIDs As New clsCollection(Of Integer)
    Public PickedFilename As String = ""
    ''' <summary>
    ''' UsePreset is True for both preset options; UseAllPresets is also True when every preset is
    ''' meant, and then this form leaves PickedIDs as it was.
    ''' </summary>
    Public UsePreset As Boolean
    Public UseAllPresets As Boolean
    Public WithUnused As Boolean = False

    Public Sub EnableTagFilter()
        lblTags.Visible = True
        txtTags.Visible = True
    End Sub

    Public Sub HideTagFilter()
        lblTags.Visible = False
        txtTags.Visible = False
    End Sub

    Public Sub EnableVPFilter()
        lblVP.Visible = True
        cmbVP.Visible = True
    End Sub
    Public Sub EnableAllPresets()
        optAllPresets.Visible = True
    End Sub

    Public Sub HideVPFilter()
        lblVP.Visible = False
        cmbVP.Visible = False
    End Sub

    Public Sub EnablePrinterSelect()
        lblPrinter.Visible = True
        lblPrinterPrompt.Visible = True
    End Sub

    Public Sub HidePrinterSelect()
        lblPrinter.Visible = False
        lblPrinterPrompt.Visible = False
    End Sub

    Public Sub HideMobiEpubSelect()
        chkShowMobiEpubSelect.Visible = False
    End Sub
    Public Sub EnableMobiEpubSelect()
        chkShowMobiEpubSelect.Visible = True
        ' Loading the saved exporter choices is tied to showing the option, so the project
        ' variables are only read for callers that offer mobi/epub output.
        InitChapterExporter()
    End Sub


    Public RunCalibre As Boolean = False
    Public EbookProfileName As String = ""

    ''' <summary>
    ''' 1-based chapter positions, matching the numbers shown in the chapter combos.
    ''' </summary>
    Private FirstFile As Integer
    Private LastFile As Integer
    Public Tags As String = ""
    Public VPID As Integer = 0
    Private cP As New PrintDialog
    Private cProject As clsProject


    ''' <summary>
    ''' IDs of project variables found by InitChapterExporter. They stay 0 until it runs, and
    ''' SaveChapterExporter looks them up by these IDs.
    ''' </summary>
    Private MobiExpID As Integer
    Private EpubExpID As Integer
    Private ExporterNameID As Integer
    Private ExpEnabledID As Integer

    Public Sub New(ByRef ProjectClass As clsProject)
        MyBase.New()
        InitializeComponent()
        ' The project must be stored before the fill calls, because each of them reads from it.
        cProject = ProjectClass
        ' At this point ExporterNameID is still 0, so the SetExporterIndex call inside FillFiles
        ' selects nothing; the saved exporter is only selected later, through
        ' EnableMobiEpubSelect.
        FillFiles()
        FillVP()
        DisplayPrinter()
    End Sub

	Private Sub cmdAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAll.Click
        ' Exporter choices are saved before the range is set, so they persist whichever button
        ' closes the dialog.
        SaveChapterExporter()
        cmbFirstChapter.SelectedIndex = 0
		cmbLastChapter.SelectedIndex = cmbLastChapter.Items.Count - 1
		' Takes the whole list no matter what the combos showed. With 12 chapters this gives
		' FirstFile = 1 and LastFile = 12.
		FirstFile = 1
		LastFile = cmbLastChapter.Items.Count
        WithUnused = chkUnused.Checked
        PickedFilename = ""
        UsePreset = False
        UseAllPresets = False
        FillSelectedIDs()
        Tags = txtTags.Text
        ' Setting DialogResult on a modal form closes it. The FormClosing handler sets Cancelled
        ' first, so the False assigned after this is the value the caller reads.
        Me.DialogResult = DialogResult.OK
		Cancelled = False
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Cancelled = True
		Me.Close()
        PickedFilename = ""
    End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        SaveChapterExporter()
        WithUnused = chkUnused.Checked
        If optPresets.Checked Then
            UsePreset = True
            UseAllPresets = False
            ' A preset supplies its own chapter IDs, file name and ebook settings. Its mobi/epub
            ' checkbox states are applied after SaveChapterExporter has already run, so they are
            ' not written to the project variables on this click.
            SetPreset(cmbPresets.Text)
        ElseIf optAllPresets.Checked Then
            UsePreset = True
            UseAllPresets = True
        Else
            PickedFilename = ""
            UsePreset = False
            UseAllPresets = False
            ' Combo indexes are 0-based and chapter positions are 1-based. Picking "3 - …" at
            ' index 2 gives FirstFile = 3.
            FirstFile = cmbFirstChapter.SelectedIndex + 1
            LastFile = cmbLastChapter.SelectedIndex + 1
            RunCalibre = chkShowMobiEpubSelect.Checked
            If RunCalibre Then
                ' Without an exporter profile the ebook step is switched off. The rest of the
                ' export still goes ahead with the chosen range.
                If cmbExporters.Text = vbNullString Then
                    MsgBox("Please select an ebook exporter before trying to create mobi/epub files.")
                    RunCalibre = False
                Else
                    EbookProfileName = cmbExporters.Text
                End If
            End If
            FillSelectedIDs()
        End If

		' Presets skip this check because they set no range. For example, FirstFile = 5 and
		' LastFile = 2 is rejected, and DialogResult None keeps the dialog open so the user can
		' change a combo.
		If Not UsePreset AndAlso LastFile < FirstFile Then
			cLang.TransMsgBox("Last file must come after first file. Please change one or the other.")
			Me.DialogResult = DialogResult.None
			Exit Sub
		End If
        Tags = txtTags.Text
        ' The first entry is the "All" item with ID -1, so VPID = -1 means no viewpoint filter.
        VPID = CType(cmbVP.SelectedItem, clsCharacter).ID
        Cancelled = False
		' Hiding rather than closing keeps the form and its result fields available to the caller.
		Me.Hide()

	End Sub

	Private Sub FillSelectedIDs()
        PickedIDs.Clear()

        Dim sID As String
        ' Walks positions FirstFile to LastFile inclusive. Each position is turned into the
        ' chapter's stored ID, which is then used to check the Unused flag.
        For i As Integer = FirstFile To LastFile
            sID = cProject.Chapters.ChapterByIndex(i).ID
            If WithUnused Or Not cProject.ChapterByID(CInt(sID)).Unused Then
                PickedIDs.Add(CInt(sID), sID, Nothing, Nothing)
            End If
        Next
    End Sub

	Private Sub frmPickChapters_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter5_Ico
        ' English is treated as the form's built-in language, so it needs no translation pass.
        If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
		cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))
	End Sub

    Private Sub FillFiles()
        Try
            Cancelled = False
            Dim i As Integer = 0
            cmbFirstChapter.Items.Clear()
            cmbLastChapter.Items.Clear()
            For Each cChapter As clsChapter In cProject.Chapters
                i += 1
                ' Both combos get the same list, so an index in one matches the same chapter in
                ' the other.
                cmbFirstChapter.Items.Add(i & " - " & cChapter.Title)
                cmbLastChapter.Items.Add(i & " - " & cChapter.Title)
            Next
            ' With no chapters, no index is set. Both combos stay unselected, and the range from
            ' OK would then be 0 to 0.
            If cmbFirstChapter.Items.Count > 0 Then
                cmbFirstChapter.SelectedIndex = 0
                cmbLastChapter.SelectedIndex = cmbLastChapter.Items.Count - 1
            End If
            LoadPresets()
            clsEpub.FillExporterCombo(cProject, cmbExporters, "")
            SetExporterIndex()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub SetExporterIndex()
        If ExporterNameID > 0 Then
            Dim ExporterName As String = cProject.cVars.ByID(ExporterNameID).DescText
            clsEpub.SetExporterIndex(ExporterName, cmbExporters)
        End If
    End Sub

    Private Sub FillVP()
        cmbVP.Items.Clear()
		Try
            ' Refreshes each character's VPSceneCount first, so the list below holds only
            ' characters who are the viewpoint of at least one scene.
            UpdateScenesPerChar(cProject)
			cmbVP.DisplayMember = "Title"

            ' A placeholder character heads the list and stands for "no filter". Its ID of -1 is
            ' what cmdOK passes back as VPID.
            Dim ch As New clsCharacter With {.ID = -1, .Title = "All"}
            cmbVP.Items.Add(ch)
			For Each ch In cProject.Chars
                If ch.VPSceneCount > 0 Then cmbVP.Items.Add(ch)
			Next
			cmbVP.SelectedIndex = 0

		Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

	End Sub

	Private Sub DisplayPrinter()
		lblPrinter.Text = cP.PrinterSettings.PrinterName
	End Sub

	Private Sub lblPrinter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPrinter.Click
		' The PrintDialog is a field, so the printer picked here is the one later returned by
		' PrintSettings.
		cP.ShowDialog()
		lblPrinter.Text = cP.PrinterSettings.PrinterName
	End Sub

	Public ReadOnly Property PrintSettings() As System.Drawing.Printing.PrinterSettings
		Get
			PrintSettings = cP.PrinterSettings
		End Get
	End Property

    Private Sub LoadPresets()
        cmbPresets.Items.Clear()
        For Each e As clsExport In cProject.cExports
            cmbPresets.Items.Add(e.Title)
        Next
    End Sub

    Private Sub cmbPresets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPresets.SelectedIndexChanged

    End Sub

    Private Sub optChapters_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optChapters.CheckedChanged
        If optChapters.Checked Then
            cmdAll.Visible = True
            GroupBoxChapters.Visible = True
            GroupBoxPresets.Visible = False
        Else
            GroupBoxChapters.Visible = False
            GroupBoxPresets.Visible = True
        End If
    End Sub

    Private Sub optPresets_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPresets.CheckedChanged
        If optPresets.Checked Then
            cmdAll.Visible = False
            GroupBoxChapters.Visible = False
            GroupBoxPresets.Visible = True
        Else
            cmdAll.Visible = True
            GroupBoxChapters.Visible = True
            GroupBoxPresets.Visible = False
        End If
    End Sub

    Private Sub cmdEditPresets_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEditPresets.Click
        Dim F As New frmPresets(cProject)
        F.SetCurrentFilter(cmbPresets.Text)
        F.ShowDialog()
        ' Reloads the list after the editor closes, so added or renamed presets appear in it.
        LoadPresets()
    End Sub

    Private Sub SetPreset(ByVal Fileonly As String)
        PickedIDs.Clear()
        Dim ePr As clsExport
        ' The preset is found from the combo's current text.
        Dim presetID As Integer = cProject.cExports.IDByTitle(cmbPresets.Text)
        ePr = cProject.cExports.ByID(presetID)
        ' AKAArray holds chapter IDs as strings. Blank entries are skipped, because CInt would
        ' fail on them.
        For Each chapt As String In ePr.AKAArray
            If chapt.Trim <> vbNullString Then
                If WithUnused Or Not cProject.ChapterByID(CInt(chapt)).Unused Then
                    PickedIDs.Add(CInt(chapt), chapt, Nothing, Nothing)
                End If
            End If

        Next
        PickedFilename = ePr.Filename
        ' A non-empty ImageFile is taken as the ebook exporter profile name and turns on the ebook
        ' step.
        If ePr.ImageFile.Length > 0 Then
            RunCalibre = True
            EbookProfileName = ePr.ImageFile
        Else
            RunCalibre = False
            EbookProfileName = ""
        End If

        ' Plain substring tests: any tag text containing "mobi" or "epub" ticks the matching box.
        If ePr.Tags.Contains("mobi") Then
            chkExportMobiFormat.Checked = True
        Else
            chkExportMobiFormat.Checked = False
        End If
        If ePr.Tags.Contains("epub") Then
            chkExportEpubFormat.Checked = True
        Else
            chkExportEpubFormat.Checked = False
        End If
    End Sub

    Private Sub chkUnused_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnused.CheckedChanged

    End Sub

    Private Sub optAllPresets_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAllPresets.CheckedChanged
        If optAllPresets.Checked Then
            ' Unlike the other two options, this one shows neither group box. Selecting one of
            ' those options again makes its group visible.
            GroupBoxChapters.Visible = False
            cmdAll.Visible = False
            GroupBoxPresets.Visible = False
        End If
    End Sub

    Private Sub chkMobiEpub_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowMobiEpubSelect.CheckedChanged
        fraMobiEpub.Visible = chkShowMobiEpubSelect.Checked
    End Sub

    Private Sub cmdEditMobiEpub_Click(sender As Object, e As EventArgs) Handles cmdEditMobiEpub.Click
        Try
            Dim oldSel As String = cmbExporters.Text
            Dim F As New frmMobiEpub(cProject)
            F.ShowDialog()
            ' Refills the list after the exporter editor closes and reselects the previous entry
            ' by its text.
            clsEpub.FillExporterCombo(cProject, cmbExporters, oldSel)

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub InitChapterExporter()
        Try
            ' Scans every project variable by title and keeps the IDs of the four it uses. A
            ' DescText of "1" ticks the matching box; ticking chkShowMobiEpubSelect here also
            ' makes fraMobiEpub visible through its CheckedChanged handler.
            For Each cV As clsVar In cProject.cVars
                If cV.Title = "MobiExport" Then
                    If cV.DescText = "1" Then chkExportMobiFormat.Checked = True
                    MobiExpID = cV.ID
                ElseIf cV.Title = "EpubExport" Then
                    If cV.DescText = "1" Then chkExportEpubFormat.Checked = True
                    EpubExpID = cV.ID
                ElseIf cV.Title = "MobiEpubEnabled" Then
                    If cV.DescText = "1" Then chkShowMobiEpubSelect.Checked = True
                    ExpEnabledID = cV.ID
                ElseIf cV.Title = "ExporterName" Then
                    ExporterNameID = cV.ID
                    SetExporterIndex()
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub SaveChapterExporter()
        Try
            ' For each setting, the variable is fetched by its stored ID, given its value and
            ' title, then every variable with that title is removed before it is added back, so
            ' one copy per title remains. Any error, such as a variable not found, is logged
            ' rather than passed on.
            Dim cVar As clsVar = cProject.cVars.ByID(ExpEnabledID)
            If chkShowMobiEpubSelect.Checked Then
                cVar.DescText = "1"
            Else
                cVar.DescText = "0"
            End If
            cVar.Title = "MobiEpubEnabled"
            cProject.cVars.RemoveByName(cVar.Title)
            cProject.cVars.Added(cVar)

            cVar = cProject.cVars.ByID(MobiExpID)
            If chkExportMobiFormat.Checked Then
                cVar.DescText = "1"
            Else
                cVar.DescText = "0"
            End If
            cVar.Title = "MobiExport"
            cProject.cVars.RemoveByName(cVar.Title)
            cProject.cVars.Added(cVar)

            cVar = cProject.cVars.ByID(EpubExpID)
            If chkExportEpubFormat.Checked Then
                cVar.DescText = "1"
            Else
                cVar.DescText = "0"
            End If
            cVar.Title = "EpubExport"
            cProject.cVars.RemoveByName(cVar.Title)
            cProject.cVars.Added(cVar)

            cVar = cProject.cVars.ByID(ExporterNameID)
            ' The exporter is saved by its display text, which SetExporterIndex later matches when
            ' restoring the selection.
            cVar.DescText = cmbExporters.Text
            cVar.Title = "ExporterName"
            cProject.cVars.RemoveByName(cVar.Title)
            cProject.cVars.Added(cVar)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub cmbExporters_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbExporters.SelectedIndexChanged

    End Sub

    Private Sub frmPickChapters_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The close box counts as Cancel; OK and All set Cancelled = False after their close has begun.
        If e.CloseReason = CloseReason.UserClosing Then Cancelled = True

    End Sub
End Class
