' Handles the editor form's menu, toolbar and list events: switching between the normal window and
' borderless full-screen layouts, reading text aloud, switching the scene date entry mode,
' removing highlights and dragging locations between lists. Most option toggles follow one
' pattern: write the opposite of the menu item's current check state to a setting, re-read it so
' the menu and form state agree, then raise SettingsChanged with LocalScID. The full-screen
' layouts move txtMain and txtDesc onto the form itself, and NormalEditorWindow moves them back
' into TabContent and TableLayoutMainDetails, so changes to one layout must be mirrored in the
' other. Speech state lives in the Talking flag and the shared SpeechEngine, which StartTalking
' creates on first use and which StopTalking, the voice handler and the completion handler all
' read. Most handlers catch exceptions and pass them to cLog instead of letting them reach the
' user.
Imports System.Reflection
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports yWriter6.frmEditor
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Lorbeto
Imports SJVars
Imports TaldeFen

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

#Region "Items Menu Buttons"

    ''' <summary>
    ''' The dialog starts on the current items colour, and its result is not checked, so whatever
    ''' Color the dialog holds when it closes is stored and saved.
    ''' </summary>
    Private Sub SetItemsColourToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetItemsColourToolStripMenuItem.Click
        Try
            ColorDialog1.Color = ItemsColour
            ColorDialog1.FullOpen = True
            ColorDialog1.SolidColorOnly = True
            ColorDialog1.ShowDialog()
            ItemsColour = ColorDialog1.Color
            SaveColours()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
        ' Sits outside the Try, so it still runs when choosing or saving the colour failed.
        SpellCheck(False)
    End Sub


#End Region

#Region "Show Controls"
    ''' <summary>
    ''' SuppressComboChange stays True for the whole rebuild and is reset only at the end. Each list
    ''' has its own Try, so a failure while filling the sizes still lets the font list fill and the
    ''' flag be cleared.
    ''' </summary>
    Private Sub FillFontCombo()
        'Fills the Font Combo box
        SuppressComboChange = True
        Try
            cmbFontSize.Items.Clear()
            cmbFontSize.BeginUpdate()
            'Put font sizes in combo box
            Dim i As Integer
            ' Adds the even sizes 8, 10, … 48, which is 21 entries.
            For i = 8 To 48 Step 2
                cmbFontSize.Items.Add(i)
            Next i
            cmbFontSize.EndUpdate()
        Catch ex As Exception
            ' EndUpdate is repeated here so a failed fill does not leave the combo with drawing
            ' suspended.
            cmbFontSize.EndUpdate()
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
        Try
            cmbFont.Items.Clear()
            cmbFont.BeginUpdate()
            ' cFonts.FillCombo is handed the Items collection and fills it directly.
            If cmbFont.Items.Count = 0 Then cFonts.FillCombo(cmbFont.Items)
            cmbFont.EndUpdate()
        Catch ex As Exception
            cmbFont.EndUpdate()
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try

        SuppressComboChange = False
    End Sub

#End Region

    Private Sub OpenDictionaryFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenDictionaryFolderToolStripMenuItem.Click
        Try
            ' The folder is the "Dict" subfolder of DATAPATH, and it goes through MkMissingDir
            ' before RunFile opens it.
            Dim strDict As String = IO.Path.Combine(DATAPATH, "Dict")
            cFile.MkMissingDir(strDict)
            cFile.RunFile(strDict)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
#Region "Context Menu"
    Private Sub SetParagraphIndentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetParagraphIndentToolStripMenuItem.Click
        Try
            ' InputBox returns an empty string when the user cancels or clears the box, and in
            ' that case nothing changes. Text that is not a number makes CShort throw before
            ' CurrentIndent is assigned, so the error is logged and the old indent and setting
            ' stay as they were.
            Dim i = InputBox("Enter the indent (0-50)", , CurrentIndent)
            If i <> "" Then
                CurrentIndent = CShort(i)
                cSettings.sSet("EditorIndent", CurrentIndent)
                ' The editor's RTF is copied into TBHidden, indented there and copied back. The
                ' re-indent therefore works on a full copy instead of the visible control.
                TBHidden.Rtf = cRTF.GetRTF(txtMain)
                SetIndent(TBHidden)
                CopyTextBoxToMain(TBHidden)
                RaiseEvent SettingsChanged(LocalScID)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


#End Region
#Region "Tooltips"

    Private Sub frmEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' If speech is unavailable, the read-aloud button stays visible but disabled with an
            ' explanatory tooltip. If the check itself throws, both speech buttons are hidden
            ' entirely.
            If Not SpeechAvailable() Then
                tsbReadAloud.Enabled = False
                tsbReadAloud.ToolTipText = "Install the dotnet 3.0 runtime to enable speech"
                tsbSetupSpeech.Visible = False
            End If
        Catch ex As Exception
            tsbReadAloud.Visible = False
            tsbSetupSpeech.Visible = False
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


#End Region
#Region "Edit menu"

    Private Sub UseRightctrlForDBCSEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseRightctrlForDBCSEntryToolStripMenuItem.Click
        ' Checked still shows the old state at this point, so the opposite value is written;
        ' SetControlKeyUsage then brings the menu and the flag into line with it.
        If UseRightctrlForDBCSEntryToolStripMenuItem.Checked Then
            cSettings.sSet("UseRightctrlForDBCSEntry", False)
        Else
            cSettings.sSet("UseRightctrlForDBCSEntry", True)
        End If
        SetControlKeyUsage()
        RaiseEvent SettingsChanged(LocalScID)
    End Sub

    Private Sub SetControlKeyUsage()
        ' The setting and the flag are inverted. When the setting is True, UseRightControl becomes
        ' False, and when the setting is False or missing, UseRightControl becomes True.
        If cSettings.sGet("UseRightctrlForDBCSEntry", False) Then
            UseRightctrlForDBCSEntryToolStripMenuItem.Checked = True
            UseRightControl = False
        Else
            UseRightctrlForDBCSEntryToolStripMenuItem.Checked = False
            UseRightControl = True
        End If
    End Sub


#End Region

    Private Sub MaximiseMinimiseTextEditorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FullScreenEditorToolStripMenu.Click
        ResetFullScreenCheckmarks(eWindowStyle.Maximised)
        ' A checked item means the editor is currently full screen, so the click returns it to the
        ' normal window. Otherwise it enters plain maximised full screen.
        If FullScreenEditorToolStripMenu.Checked Then
            NormalEditorWindow()
            FullScreenEditorToolStripMenu.Checked = False
        Else
            FullScreenEditor(eWindowStyle.Maximised)
            FullScreenEditorToolStripMenu.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Undoes FullScreenEditor: it restores the menu, panels, status strip and sizable border, and
    ''' puts both text boxes back in their normal containers.
    ''' </summary>
    Private Sub NormalEditorWindow()
        Me.SuspendLayout()
        Try
            ' Has its own empty Try so that a failure here does not stop the rest of the layout
            ' from being restored.
            Try
                AllowTransparency = False
            Catch
            End Try
            ResetFullScreenCheckmarks(eWindowStyle.None)
            HideFullScreenMargins()
            Me.BackColor = SystemColors.Control
            MainMenu1.Visible = True
            Panel2.Visible = True
            TableChapterSceneSelect.Visible = True
            StatusStrip1.Visible = True
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
            WindowState = FormWindowState.Normal
            txtMain.Parent = TabContent
            txtMain.Dock = DockStyle.Fill
            txtMain.BringToFront()
            txtDesc.Parent = TableLayoutMainDetails
            ' Setting None before Fill means the Fill assignment is a real change after the
            ' reparent, even if the box was already Fill.
            txtDesc.Dock = DockStyle.None
            txtDesc.Dock = DockStyle.Fill
            ctxThesLookup.Enabled = True
            ctxDictLookup.Enabled = True
            TopMost = False
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
        ' Runs after the Try, so layout is resumed even after an error; DoEvents then lets the
        ' form repaint before returning.
        Me.ResumeLayout()
        cDelay.DoEvents()
    End Sub

    ''' <summary>
    ''' Hides the menu, panels and status strip, removes the border, and places txtMain (and
    ''' txtDesc, when WithDescription is set) directly on the form. The window handling then depends
    ''' on eStyle.
    ''' </summary>
    Private Sub FullScreenEditor(ByVal eStyle As eWindowStyle)
        Me.SuspendLayout()
        Try
            MainMenu1.Visible = False
            TableChapterSceneSelect.Visible = False
            Panel2.Visible = False
            StatusStrip1.Visible = False
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            ' The description is docked to the bottom and brought to front before txtMain is
            ' added, so it keeps its strip and txtMain fills the rest.
            If WithDescription Then
                txtDesc.Parent = Me
                txtDesc.Dock = DockStyle.Bottom
                txtDesc.BringToFront()
            End If
            txtMain.Parent = Me
            txtMain.Dock = DockStyle.Fill
            Select Case eStyle
                Case eWindowStyle.MaximisedWithMargins
                    ' The window is maximised before the margin sizes are read, so they come from
                    ' the form's size at this point.
                    WindowState = FormWindowState.Maximized
                    MALeft.Parent = Me
                    MALeft.Dock = DockStyle.Left
                    ' Left and right margins each take a quarter of the form width, and top and
                    ' bottom margins take a fifteenth of its height. For example, a 1600 x 900
                    ' form gets 400 px at each side and 60 px above and below, leaving an 800 px
                    ' wide text area.
                    MALeft.Width = CInt(Me.Width / 4)
                    MALeft.BringToFront()
                    MALeft.ContextMenuStrip = ctxRC
                    MARight.Parent = Me
                    MARight.Dock = DockStyle.Right
                    MARight.Width = CInt(Me.Width / 4)
                    MARight.BringToFront()
                    MARight.ContextMenuStrip = ctxRC
                    MATop.Parent = Me
                    MATop.Dock = DockStyle.Top
                    MATop.Height = CInt(Me.Height / 15)
                    MATop.BringToFront()
                    MATop.ContextMenuStrip = ctxRC
                    MABottom.Parent = Me
                    MABottom.Dock = DockStyle.Bottom
                    MABottom.Height = CInt(Me.Height / 15)
                    MABottom.BringToFront()
                    MABottom.ContextMenuStrip = ctxRC
                    ' Colours the margins before they are shown, so they never appear in their old
                    ' colour.
                    SetMarginBackcolor()
                    MALeft.Visible = True
                    MARight.Visible = True
                    MATop.Visible = True
                    MABottom.Visible = True
                    Me.BackColor = SystemColors.Control
                    TopMost = True
                Case eWindowStyle.Maximised
                    WindowState = FormWindowState.Maximized
                    ' Margins left over from a previous margins layout are hidden here.
                    HideFullScreenMargins()
                    TopMost = True
                ' Tiled only restores the window state; the border stays removed and no margins
                ' are shown.
                Case eWindowStyle.Tiled
                    WindowState = FormWindowState.Normal
            End Select
            ' The thesaurus and dictionary lookups are turned off while full screen, and
            ' NormalEditorWindow turns them back on.
            ctxThesLookup.Enabled = False
            ctxDictLookup.Enabled = False
            ' Brought to front last so it is docked after the margins and description, and fills
            ' only the space they leave.
            txtMain.BringToFront()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
        Me.ResumeLayout()
        cDelay.DoEvents()
    End Sub

    Private Sub HideFontBarToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideFontBarToolStripMenuItem1.Click
        ' Same inverted toggle as the right-ctrl option: the opposite of the current check state
        ' is stored, then ReadFontBarSetting applies it.
        If HideFontBarToolStripMenuItem1.Checked Then
            cSettings.sSet("HideFontBar", False)
        Else
            cSettings.sSet("HideFontBar", True)
        End If
        ReadFontBarSetting()
        RaiseEvent SettingsChanged(LocalScID)
    End Sub

    Private Sub FullScreenEditorWithMarginsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FullScreenEditorWithMarginsToolStripMenuItem.Click
        ResetFullScreenCheckmarks(eWindowStyle.MaximisedWithMargins)
        ' Same on/off logic as the plain full-screen item, but using the margins layout.
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Then
            NormalEditorWindow()
            FullScreenEditorWithMarginsToolStripMenuItem.Checked = False
        Else
            FullScreenEditor(eWindowStyle.MaximisedWithMargins)
            FullScreenEditorWithMarginsToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Errors are swallowed so that callers inside a layout change are not interrupted.
    ''' </summary>
    Private Sub HideFullScreenMargins()
        Try
            MATop.Visible = False
            MABottom.Visible = False
            MALeft.Visible = False
            MARight.Visible = False
        Catch
        End Try
    End Sub

    Private Sub SetMarginBackcolor()
        Try
            ' The margins take the description box's back colour, so they blend with it.
            Dim clrFore As Color = TxtDesc.BackColor
            MALeft.BackColor = clrFore
            MARight.BackColor = clrFore
            MATop.BackColor = clrFore
            MABottom.BackColor = clrFore
        Catch
        End Try
    End Sub

#Region "Character Form"

    Private Sub txtCharDesc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCharDesc.TextChanged

    End Sub
#End Region
#Region "Help Menu"
    Private Sub ManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualToolStripMenuItem.Click
        Try
            cHelp.ShowHelp()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub


#End Region
#Region "speech"

    Private Sub tsbReadAloud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReadAloud.Click
        Try
            ' Talking decides which way the single button acts.
            If Talking Then
                StopTalking()
            Else
                StartTalking()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Does nothing if speech is unavailable or a reading is already running. The engine is created
    ''' once and reused for every later reading.
    ''' </summary>
    Private Sub StartTalking()
        If SpeechAvailable() Then
            If Not Talking Then
                Try
                    If SpeechEngine Is Nothing Then
                        SpeechEngine = New SJSpeech.clsTalker
                    End If
                    Dim TempSpch As SJSpeech.clsTalker = SpeechEngine
                    Dim strText As String
                    ' With no selection, reading starts at the caret and runs to the end. For
                    ' example, a caret at 100 in a 500-character text reads the last 400
                    ' characters.
                    If txtMain.SelectedText <> "" Then
                        strText = txtMain.SelectedText
                    Else
                        strText = txtMain.Text.Substring(txtMain.SelectionStart)
                    End If

                    'Strip TEX blocks from text
                    SJVars.cHtml.StripBetweenTags(strText, "<TEX ", " /TEX>")
                    ' Each embedded block type is stripped in both upper- and lower-case forms,
                    ' along with the image and link blocks, so their markup is not read aloud.
                    SJVars.cHtml.StripBetweenTags(strText, "<tex ", " /tex>")
                    SJVars.cHtml.StripBetweenTags(strText, "<HTM ", " /HTM>")
                    SJVars.cHtml.StripBetweenTags(strText, "<htm ", " /htm>")
                    SJVars.cHtml.StripBetweenTags(strText, "<RTF ", " /RTF>")
                    SJVars.cHtml.StripBetweenTags(strText, "<rtf ", " /rtf>")
                    SJVars.cHtml.StripBetweenTags(strText, "<rtf img", "/img>")
                    SJVars.cHtml.StripBetweenTags(strText, "<rtf url", "/url>")

                    TempSpch.StoreTextFile(strText)
                    ' Removing the handler before adding it keeps exactly one subscription on the
                    ' reused engine. Otherwise the completion handler would run once for every
                    ' previous reading.
                    RemoveHandler TempSpch.SpeakCompleted, AddressOf TempSpch_SpeakCompleted
                    AddHandler TempSpch.SpeakCompleted, AddressOf TempSpch_SpeakCompleted
                    TempSpch.Start()

                    ' The flag and buttons change only after Start returns without throwing. On
                    ' any failure a message is logged and Talking stays False.
                    Talking = True
                    tsbReadAloud.Visible = False
                    tsbStopReading.Visible = True
                Catch
                    cLog.AddAction("Speech engine not initialised. Requires .Net Framework 3.0 or above.", "", "")
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' Calls StopSpeaking, then resets the buttons and Talking. Those lines come after the Try, so
    ''' the state is reset even when StopSpeaking fails.
    ''' </summary>
    Private Sub StopTalking()
        If SpeechAvailable() Then
            If Talking Then
                Try
                    Dim TempSpch As SJSpeech.clsTalker = SpeechEngine
                    If TempSpch IsNot Nothing Then TempSpch.StopSpeaking()
                Catch
                    cLog.AddAction("Speech engine not initialised. Requires .Net Framework 3.0 or above.", "", "")
                End Try
                tsbReadAloud.Visible = True
                tsbStopReading.Visible = False
                Talking = False
            End If
        End If
    End Sub

    Private Sub tsbStopReading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbStopReading.Click
        StopTalking()
    End Sub

    ''' <summary>
    ''' A new configuration form is made on each click, and its ChangedVoice event is routed to
    ''' TempSpch_ChangedVoice.
    ''' </summary>
    Private Sub tsbSetupSpeech_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSetupSpeech.Click
        If SpeechAvailable() Then
            Try
                Dim frm As New SJSpeech.frmConfig
                AddHandler frm.ChangedVoice, AddressOf TempSpch_ChangedVoice
                frm.ShowDialog()
            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub


    Private Sub TempSpch_ChangedVoice(ByVal NewVoice As String)
        If SpeechAvailable() Then
            Try
                ' A voice change is ignored while a reading is running.
                If Talking Then Exit Sub
                ' A voice chosen before the first reading goes to the engine that reading will use.
                If SpeechEngine Is Nothing Then SpeechEngine = New SJSpeech.clsTalker
                Dim TempSpch As SJSpeech.clsTalker = SpeechEngine
                If TempSpch IsNot Nothing Then TempSpch.SelectVoice(NewVoice)
            Catch
                cLog.AddAction("Speech engine not initialised. Requires .Net Framework 3.0 or above.", "", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs when the engine finishes on its own and resets the same state that StopTalking resets.
    ''' </summary>
    Private Sub TempSpch_SpeakCompleted()
        If SpeechAvailable() Then
            tsbReadAloud.Visible = True
            tsbStopReading.Visible = False
            Talking = False
        End If
    End Sub

#End Region
#Region "place holder"
    ''' <summary>
    ''' Shows the specific date/time frame and remembers that mode as the default.
    ''' </summary>
    Private Sub cmdSwitchDateMode1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSwitchDateMode1.Click
        ShowSpecificDateFrame()
        cSettings.sSet("DefaultToSpecificDate", True)
    End Sub

    ''' <summary>
    ''' Both frames are moved to fraDHM's position, so they share one spot and only their visibility
    ''' switches.
    ''' </summary>
    Private Sub ShowDHMFrame()
        fraSpecificDateTime.Left = fraDHM.Left
        fraSpecificDateTime.Top = fraDHM.Top
        fraDHM.Visible = True
        fraSpecificDateTime.Visible = False
    End Sub


    ''' <summary>
    ''' Shows the day/hour/minute frame and stores that mode as the default.
    ''' </summary>
    Private Sub cmdSwitchDateMode2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSwitchDateMode2.Click
        ShowDHMFrame()
        cSettings.sSet("DefaultToSpecificDate", False)
    End Sub

    Private Sub ShowSpecificDateFrame()
        fraSpecificDateTime.Left = fraDHM.Left
        fraSpecificDateTime.Top = fraDHM.Top
        fraDHM.Visible = False
        fraSpecificDateTime.Visible = True
    End Sub

    Private Sub lblSpecificDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSpecificDate.Click
        Try
            Dim dttNew As Date, dttDefault As Date
            ' Date.MinValue means no remembered date, so today is used as the dialog's default
            ' instead.
            dttDefault = cProject.MRUSpecificDate
            If dttDefault = Date.MinValue Then dttDefault = Now
            dttNew = cGetDate.GetDate("Date of scene", dttDefault)
            ' GetDate's result is compared with Date.FromOADate(0), and a match is treated as no
            ' choice, leaving the label and the remembered date unchanged.
            If dttNew <> Date.FromOADate(0) Then
                ' The label shows only the date part, and the remembered value is parsed back from
                ' that label, so it carries no time of day.
                lblSpecificDate.Text = dttNew.Date
                cProject.MRUSpecificDate = DateValue(lblSpecificDate.Text)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Private Sub lblSpecificTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSpecificTime.Click
        Try
            Dim dttNew As Date, dttDefault As Date
            dttDefault = cProject.MRUSpecificTime
            ' A remembered time of exactly 00:00 counts as unset, so the current time is offered
            ' instead, even if midnight had been picked before.
            If dttDefault.Hour = 0 And dttDefault.Minute = 0 Then dttDefault = Now
            dttNew = cGetTime.GetTime(dttDefault, False, "")
            If dttNew <> Date.FromOADate(0) Then
                ' Formatted as 24-hour HH:mm (for example 14:05), so seconds are dropped from the
                ' remembered time.
                lblSpecificTime.Text = Format(dttNew, "HH:mm")
                cProject.MRUSpecificTime = TimeValue(lblSpecificTime.Text)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


#End Region
#Region "Image"
    Private Sub ClearImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearImageToolStripMenuItem.Click
        ' Clears both the stored path and the displayed picture.
        txtImageFile.Text = ""
        Image2.Image = Nothing
    End Sub


#End Region
#Region "Editor options"

    Private Sub AllowTABInEditorWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllowTABInEditorWindowToolStripMenuItem.Click
        Try
            ' Inverts the current check state into AllowTabsInEditor, saves it, and lets
            ' ReadAllowTabsSetting apply it to the menu and editor.
            If AllowTABInEditorWindowToolStripMenuItem.Checked Then
                AllowTabsInEditor = False
            Else
                AllowTabsInEditor = True
            End If
            cSettings.sSet("AllowTabsInEditor", AllowTabsInEditor)
            ReadAllowTabsSetting()
            RaiseEvent SettingsChanged(LocalScID)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region
#Region "Highlight"

    Private Sub ClearSelectedHighlightToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearSelectedHighlightToolStripMenuItem.Click
        Try
            Dim strParse As String = txtMain.SelectedRtf
            ' Removes every \highlightN control word from the selected RTF. The space-delimited
            ' form is removed first, so "\highlight2 text" becomes "text". The bare form is
            ' removed second, so "\highlight2\b" becomes "\b". Reversing the order would leave the
            ' delimiter space behind as a visible space in the text.
            strParse = Regex.Replace(strParse, "\\highlight\d+ ", "")
            strParse = Regex.Replace(strParse, "\\highlight\d+", "")
            txtMain.SelectedRtf = strParse
            dirty = True
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SetHighlightColourToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetHighlightColourToolStripMenuItem.Click
        ' The highlight menu is rebuilt after the dialog closes, so it reflects any colours
        ' changed there.
        Dim frm As New frmHighlightColours
        frm.ShowDialog()
        FillHighlightMenu()
        RaiseEvent SettingsChanged(LocalScID)
    End Sub

    ''' <summary>
    ''' Has no Handles clause. The clicked item's Tag must hold an ARGB integer; for example, -256
    ''' gives opaque yellow. Any failure, such as a missing Tag, is ignored without logging.
    ''' </summary>
    Private Sub HighlightClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim clr As System.Drawing.Color = System.Drawing.Color.FromArgb(CInt(CType(sender, ToolStripMenuItem).Tag))
            txtMain.SelectionBackColor = clr
            dirty = True
        Catch

        End Try
    End Sub


    ''' <summary>
    ''' Does the same highlight removal as the other clear item, for the second menu entry.
    ''' </summary>
    Private Sub ClearSelectedHighlightToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearSelectedHighlightToolStripMenuItem1.Click
        Try
            Dim strParse As String = txtMain.SelectedRtf
            strParse = Regex.Replace(strParse, "\\highlight\d+ ", "")
            strParse = Regex.Replace(strParse, "\\highlight\d+", "")
            txtMain.SelectedRtf = strParse
            dirty = True
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region
#Region "Timers"

    Private Sub TimerFillFontCombo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFillFontCombo.Tick
        ' The timer stops itself first, so each start fills the combos at most once, and nothing
        ' is filled once EditorDone is set.
        TimerFillFontCombo.[Stop]()
        If Not EditorDone Then
            FillFontCombo()
        End If
    End Sub

#End Region

#Region "ctxspell"

    Private Sub mnuSpellMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSpellMenu.Click

    End Sub

    Private Sub mnuSpellMenu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSpellMenu.DropDownOpening
        ' The spelling options are shown only when a dictionary is available; otherwise they are
        ' hidden and the install entry is shown.
        If cSpell.DictAvailable Then
            mnuClear.Visible = True
            mnuSpellingOn.Visible = True
            mnuCheckNow.Visible = True
        Else
            mnuSpellingOn.Visible = False
            mnuClear.Visible = False
            mnuCheckNow.Visible = False
            mnuInstallDictionary.Visible = True
        End If
    End Sub

#End Region

    Private Sub mnuEdit_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.DropDownOpening
        ' Undo and Redo are re-enabled from the editor's current state each time the menu opens.
        If txtMain.CanUndo Then
            UndoCtrlZToolStripMenuItem.Enabled = True
        Else
            UndoCtrlZToolStripMenuItem.Enabled = False
        End If
        If txtMain.CanRedo Then
            RedoCtrlYToolStripMenuItem.Enabled = True
        Else
            RedoCtrlYToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub ShowFind(ByVal HideReplace As Boolean)
        ' ResetFind runs before the Try. If showing or focusing the existing find form throws, a
        ' new frmFind is built with cLog and the steps are tried once more, and a second failure
        ' is only logged.
        Call ResetFind(HideReplace)
        Try
            Find.WindowState = FormWindowState.Normal
            Find.Show()
            Find.BringToFront()
            Call Find.cmbFind.Focus()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Try
                Find = New Lorbeto.frmFind(cLog) 'Re-initialize
                ResetFind(HideReplace)
                Find.Show()
                Find.BringToFront()
                Find.cmbFind.Focus()
            Catch exx As Exception
                cLog.AddAction(exx, MethodBase.GetCurrentMethod)
            End Try
        End Try
    End Sub

#Region "DragAndDrop"

    Private Sub ListLocUsed_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListLocUsed.DoubleClick
        EditSelectedLocation(ListLocUsed)
    End Sub
    Private Sub ListLocUsed_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListLocUsed.DragDrop
        AddToUsedList(ListLocUsed, e, False, True, False)
    End Sub
    ''' <summary>
    ''' The drop is refused unless a location drag is in progress, and a string payload is accepted
    ''' as a copy into this scene's list.
    ''' </summary>
    Private Sub ListLocUsed_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListLocUsed.DragOver
        If DraggingLocation = False Then
            e.Effect = DragDropEffects.None
        Else
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub
    Private Sub ListLocUsed_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListLocUsed.ItemDrag
        If e.Button = MouseButtons.Left Then
            Try
                ' Dragging out of the used list starts a Move, which matches the Move effect
                ' offered by the all-locations list.
                DragStart(ListLocUsed, DraggingLocation, DragDropEffects.Move)
            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    Private Sub ListLocAll_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListLocAll.DoubleClick
        EditSelectedLocation(ListLocAll)
    End Sub
    Private Sub ListLocAll_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListLocAll.DragDrop
        ' Dropping a location onto the all-locations list removes it from the scene.
        RemoveFromScene(e, False, True, False)
    End Sub
    Private Sub ListLocAll_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListLocAll.DragOver
        If DraggingLocation = False Then
            e.Effect = DragDropEffects.None
        Else
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then
                e.Effect = DragDropEffects.Move
            End If
        End If
    End Sub
    Private Sub ListLocAll_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListLocAll.ItemDrag
        If e.Button = MouseButtons.Left Then
            Try
                ' Dragging from the all-locations list starts a Copy, which matches the Copy
                ' effect offered by the used list.
                DragStart(ListLocAll, DraggingLocation, DragDropEffects.Copy)
            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    Private Sub listItemsUsed_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listItemsUsed.DoubleClick
        EditSelectedItem(listItemsUsed)
    End Sub

#End Region



End Class
