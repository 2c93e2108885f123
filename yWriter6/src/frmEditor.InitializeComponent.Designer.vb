Partial Class frmEditor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditor))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdEditChar = New System.Windows.Forms.Button()
        Me.cmdAddChar = New System.Windows.Forms.Button()
        Me.cmbViewpoint = New System.Windows.Forms.ComboBox()
        Me.lblGoal = New System.Windows.Forms.Label()
        Me.lblConflict = New System.Windows.Forms.Label()
        Me.lblOutcome = New System.Windows.Forms.Label()
        Me.cmdPrev = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdSaveAndExit = New System.Windows.Forms.Button()
        Me.ListCharAll = New System.Windows.Forms.ListView()
        Me.__ListChar_1_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.__ListChar_1_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ctxListsRC = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddListItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEditListItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListCharUsed = New System.Windows.Forms.ListView()
        Me.__ListChar_0_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.__ListChar_0_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtCharDesc = New System.Windows.Forms.RichTextBox()
        Me.txtCharNotes = New System.Windows.Forms.RichTextBox()
        Me.cmdSelectImage = New System.Windows.Forms.Button()
        Me.cmdSwitchDateMode1 = New System.Windows.Forms.Button()
        Me.txtNotes = New System.Windows.Forms.RichTextBox()
        Me.txtTags = New System.Windows.Forms.TextBox()
        Me.ListLocUsed = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListLocAll = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListItemsAll = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.listItemsUsed = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.optAction = New System.Windows.Forms.RadioButton()
        Me.optReaction = New System.Windows.Forms.RadioButton()
        Me.chkAppendToPrev = New System.Windows.Forms.CheckBox()
        Me.chkWhenRTFChapters = New System.Windows.Forms.CheckBox()
        Me.txtDesc = New System.Windows.Forms.RichTextBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAndExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.pbar1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScene = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertScene = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewScene = New System.Windows.Forms.ToolStripMenuItem()
        Me.pbar12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPrintScene = New System.Windows.Forms.ToolStripMenuItem()
        Me.scnsplit = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSplitScene0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSplitScene1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSplitScene2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSplitSceneCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.pbarsplit = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTop20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pbaryb = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuyBook = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewInReverseOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoCtrlZToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoCtrlYToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBarCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBarPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.pbarPaste = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindPrev = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearSelectedHighlightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpellMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInstallDictionary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckNow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpellingOn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenDictionaryFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMarkKnownChar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkKnownLocations = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkKnownItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClickableHyperlinksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetFontColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetBackgroundColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomColoursToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetCharacterHighlightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetLocationsColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetItemsColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetSpellCheckColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDefaultSpellColour = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetHighlightColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetParagraphIndentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllowTABInEditorWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseRightctrlForDBCSEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HideFontBarToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlwaysCapitaliseIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TypewriterSoundsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingTips = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeyboardShortcutsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusRatingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpecialCodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerWC = New System.Windows.Forms.Timer(Me.components)
        Me.TimerBackup = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerExit = New System.Windows.Forms.Timer(Me.components)
        Me.txtMain = New System.Windows.Forms.RichTextBox()
        Me.ctxRC = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxCutAsTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxCutAsDesc = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbSepDict = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxAddToDict = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddSelectionAsNewCharacterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateLocationFromSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateItemFromSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReplaceWithToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDictLookup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxThesLookup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxFGColour = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxBGColour = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.FullScreenEditorToolStripMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullScreenEditorWithMarginsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TiledEditorWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripFontbar = New System.Windows.Forms.ToolStrip()
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsbCut = New System.Windows.Forms.ToolStripButton()
        Me.tsbPaste = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBold = New System.Windows.Forms.ToolStripButton()
        Me.tsbItalic = New System.Windows.Forms.ToolStripButton()
        Me.tsbUnderline = New System.Windows.Forms.ToolStripButton()
        Me.cmbFontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmbFont = New System.Windows.Forms.ToolStripComboBox()
        Me.tssStrikeThru = New System.Windows.Forms.ToolStripButton()
        Me.tssClearSelectedFormatting = New System.Windows.Forms.ToolStripButton()
        Me.cmdComment = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbReadAloud = New System.Windows.Forms.ToolStripButton()
        Me.tsbStopReading = New System.Windows.Forms.ToolStripButton()
        Me.tsbSetupSpeech = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmHighlight = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearSelectedHighlightToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbLeftAlign = New System.Windows.Forms.ToolStripButton()
        Me.tsbAlignCentre = New System.Windows.Forms.ToolStripButton()
        Me.tsbAlignRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tssStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssChaptername = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssSceneWordCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssToday = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssPrintStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssSpeed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssFilename = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TableChapterSceneSelect = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbChapter = New System.Windows.Forms.ComboBox()
        Me.cmbScene = New System.Windows.Forms.ComboBox()
        Me.cmbField0 = New System.Windows.Forms.ComboBox()
        Me.lblField2 = New System.Windows.Forms.Label()
        Me.lblField3 = New System.Windows.Forms.Label()
        Me.cmbStatus = New System.Windows.Forms.ComboBox()
        Me.cmbField1 = New System.Windows.Forms.ComboBox()
        Me.lblField0 = New System.Windows.Forms.Label()
        Me.cmbField3 = New System.Windows.Forms.ComboBox()
        Me.lblField1 = New System.Windows.Forms.Label()
        Me.cmbField2 = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtOutcome = New System.Windows.Forms.TextBox()
        Me.txtConflict = New System.Windows.Forms.TextBox()
        Me.txtGoal = New System.Windows.Forms.TextBox()
        Me.fraDHM = New System.Windows.Forms.GroupBox()
        Me.cmbHour = New System.Windows.Forms.ComboBox()
        Me.txtDay = New System.Windows.Forms.TextBox()
        Me.cmbMinute = New System.Windows.Forms.ComboBox()
        Me._Label7_0 = New System.Windows.Forms.Label()
        Me._Label7_1 = New System.Windows.Forms.Label()
        Me._Label7_2 = New System.Windows.Forms.Label()
        Me.fraLasts = New System.Windows.Forms.GroupBox()
        Me.cmbLastsHours = New System.Windows.Forms.ComboBox()
        Me.txtLastsDays = New System.Windows.Forms.TextBox()
        Me.cmbLastsMinutes = New System.Windows.Forms.ComboBox()
        Me._Label7_5 = New System.Windows.Forms.Label()
        Me._Label7_4 = New System.Windows.Forms.Label()
        Me._Label7_3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblUnusedIndicator = New System.Windows.Forms.Label()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabContent = New System.Windows.Forms.TabPage()
        Me.PanelMainTextPadding = New System.Windows.Forms.Panel()
        Me.TabDetails = New System.Windows.Forms.TabPage()
        Me.TableLayoutMainDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabCharacters = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblViewpointChar = New System.Windows.Forms.Label()
        Me.lblFullName = New System.Windows.Forms.Label()
        Me.lblSelectedCharID = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabItems = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabNotes = New System.Windows.Forms.TabPage()
        Me.tabImage = New System.Windows.Forms.TabPage()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.txtImageFile = New System.Windows.Forms.TextBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.Image2 = New System.Windows.Forms.PictureBox()
        Me.lblImageData = New System.Windows.Forms.Label()
        Me.tabGoals = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.optSubplot = New System.Windows.Forms.RadioButton()
        Me.optPlot = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PanelExportCondAll = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PanelSpecificExportOpts = New System.Windows.Forms.Panel()
        Me.chkWhenHTML = New System.Windows.Forms.CheckBox()
        Me.chkWhenText = New System.Windows.Forms.CheckBox()
        Me.chkWhenRTF = New System.Windows.Forms.CheckBox()
        Me.chkWhenLatex = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optConditions = New System.Windows.Forms.RadioButton()
        Me.optAlways = New System.Windows.Forms.RadioButton()
        Me.tabTime = New System.Windows.Forms.TabPage()
        Me.fraSpecificDateTime = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdSwitchDateMode2 = New System.Windows.Forms.Button()
        Me.lblSpecificTime = New System.Windows.Forms.Label()
        Me.lblSpecificDate = New System.Windows.Forms.Label()
        Me.tabRatings = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.TimerFillFontCombo = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.TimerSpeed = New System.Windows.Forms.Timer(Me.components)
        Me.PanelTabs = New System.Windows.Forms.Panel()
        Me.ctxListsRC.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.ctxRC.SuspendLayout()
        Me.ToolStripFontbar.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TableChapterSceneSelect.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.fraDHM.SuspendLayout()
        Me.fraLasts.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabContent.SuspendLayout()
        Me.PanelMainTextPadding.SuspendLayout()
        Me.TabDetails.SuspendLayout()
        Me.TableLayoutMainDetails.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabCharacters.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TabItems.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.TabNotes.SuspendLayout()
        Me.tabImage.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGoals.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PanelExportCondAll.SuspendLayout()
        Me.PanelSpecificExportOpts.SuspendLayout()
        Me.tabTime.SuspendLayout()
        Me.fraSpecificDateTime.SuspendLayout()
        Me.tabRatings.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.PanelTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdEditChar
        '
        Me.cmdEditChar.AccessibleName = "Edit Character"
        Me.cmdEditChar.AutoSize = True
        Me.cmdEditChar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditChar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEditChar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdEditChar.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdEditChar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditChar.Location = New System.Drawing.Point(681, 3)
        Me.cmdEditChar.Name = "cmdEditChar"
        Me.cmdEditChar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEditChar.Size = New System.Drawing.Size(101, 34)
        Me.cmdEditChar.TabIndex = 4
        Me.cmdEditChar.Text = "Edit"
        Me.ToolTip1.SetToolTip(Me.cmdEditChar, "Edit selected character")
        Me.cmdEditChar.UseVisualStyleBackColor = True
        '
        'cmdAddChar
        '
        Me.cmdAddChar.AccessibleName = "Add Character"
        Me.cmdAddChar.AutoSize = True
        Me.cmdAddChar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddChar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddChar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdAddChar.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdAddChar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddChar.Location = New System.Drawing.Point(788, 3)
        Me.cmdAddChar.Name = "cmdAddChar"
        Me.cmdAddChar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddChar.Size = New System.Drawing.Size(105, 34)
        Me.cmdAddChar.TabIndex = 5
        Me.cmdAddChar.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.cmdAddChar, "Add a new character")
        Me.cmdAddChar.UseVisualStyleBackColor = True
        '
        'cmbViewpoint
        '
        Me.cmbViewpoint.AccessibleName = "Viewpoint character"
        Me.cmbViewpoint.BackColor = System.Drawing.SystemColors.Window
        Me.cmbViewpoint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbViewpoint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbViewpoint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbViewpoint.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmbViewpoint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbViewpoint.Location = New System.Drawing.Point(136, 7)
        Me.cmbViewpoint.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.cmbViewpoint.Name = "cmbViewpoint"
        Me.cmbViewpoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbViewpoint.Size = New System.Drawing.Size(539, 25)
        Me.cmbViewpoint.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cmbViewpoint, "Viewpoint character for this scene")
        '
        'lblGoal
        '
        Me.lblGoal.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblGoal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGoal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGoal.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGoal.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblGoal.Location = New System.Drawing.Point(3, 3)
        Me.lblGoal.Margin = New System.Windows.Forms.Padding(3)
        Me.lblGoal.Name = "lblGoal"
        Me.lblGoal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGoal.Size = New System.Drawing.Size(111, 26)
        Me.lblGoal.TabIndex = 26
        Me.lblGoal.Text = "Goal"
        Me.lblGoal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblGoal, "Goal")
        '
        'lblConflict
        '
        Me.lblConflict.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblConflict.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblConflict.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblConflict.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConflict.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblConflict.Location = New System.Drawing.Point(3, 35)
        Me.lblConflict.Margin = New System.Windows.Forms.Padding(3)
        Me.lblConflict.Name = "lblConflict"
        Me.lblConflict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblConflict.Size = New System.Drawing.Size(111, 26)
        Me.lblConflict.TabIndex = 25
        Me.lblConflict.Text = "Conflict"
        Me.lblConflict.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblConflict, "Conflict")
        '
        'lblOutcome
        '
        Me.lblOutcome.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblOutcome.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOutcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOutcome.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutcome.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblOutcome.Location = New System.Drawing.Point(3, 67)
        Me.lblOutcome.Margin = New System.Windows.Forms.Padding(3)
        Me.lblOutcome.Name = "lblOutcome"
        Me.lblOutcome.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOutcome.Size = New System.Drawing.Size(111, 27)
        Me.lblOutcome.TabIndex = 24
        Me.lblOutcome.Text = "Outcome"
        Me.lblOutcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblOutcome, "Outcome")
        '
        'cmdPrev
        '
        Me.cmdPrev.AccessibleName = "Previous Scene"
        Me.cmdPrev.AutoSize = True
        Me.cmdPrev.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdPrev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdPrev.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdPrev.Location = New System.Drawing.Point(1, 1)
        Me.cmdPrev.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdPrev.MinimumSize = New System.Drawing.Size(80, 29)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(80, 34)
        Me.cmdPrev.TabIndex = 22
        Me.cmdPrev.Text = "&Prev"
        Me.ToolTip1.SetToolTip(Me.cmdPrev, "Save and display previous scene")
        Me.cmdPrev.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.AccessibleName = "Next Scene"
        Me.cmdNext.AutoSize = True
        Me.cmdNext.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdNext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdNext.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdNext.Location = New System.Drawing.Point(83, 1)
        Me.cmdNext.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdNext.MinimumSize = New System.Drawing.Size(80, 29)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(80, 34)
        Me.cmdNext.TabIndex = 23
        Me.cmdNext.Text = "&Next"
        Me.ToolTip1.SetToolTip(Me.cmdNext, "Save and show next scene")
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.AccessibleName = "Save"
        Me.cmdSave.AutoSize = True
        Me.cmdSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSave.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdSave.Location = New System.Drawing.Point(707, 1)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdSave.MinimumSize = New System.Drawing.Size(80, 29)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(80, 34)
        Me.cmdSave.TabIndex = 24
        Me.cmdSave.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.cmdSave, "Save current scene")
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdSaveAndExit
        '
        Me.cmdSaveAndExit.AccessibleName = "Save and exit"
        Me.cmdSaveAndExit.AutoSize = True
        Me.cmdSaveAndExit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdSaveAndExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAndExit.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdSaveAndExit.Location = New System.Drawing.Point(789, 1)
        Me.cmdSaveAndExit.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdSaveAndExit.MinimumSize = New System.Drawing.Size(120, 29)
        Me.cmdSaveAndExit.Name = "cmdSaveAndExit"
        Me.cmdSaveAndExit.Size = New System.Drawing.Size(120, 34)
        Me.cmdSaveAndExit.TabIndex = 25
        Me.cmdSaveAndExit.Text = "Save and &Exit"
        Me.ToolTip1.SetToolTip(Me.cmdSaveAndExit, "Save and close")
        Me.cmdSaveAndExit.UseVisualStyleBackColor = True
        '
        'ListCharAll
        '
        Me.ListCharAll.AllowDrop = True
        Me.ListCharAll.BackColor = System.Drawing.SystemColors.Window
        Me.ListCharAll.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListCharAll.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.__ListChar_1_ColumnHeader_1, Me.__ListChar_1_ColumnHeader_2})
        Me.ListCharAll.ContextMenuStrip = Me.ctxListsRC
        Me.ListCharAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListCharAll.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListCharAll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListCharAll.FullRowSelect = True
        Me.ListCharAll.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListCharAll.HideSelection = False
        Me.ListCharAll.Location = New System.Drawing.Point(442, 6)
        Me.ListCharAll.Name = "ListCharAll"
        Me.ListCharAll.Size = New System.Drawing.Size(430, 218)
        Me.ListCharAll.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.ListCharAll, "Double-click to edit")
        Me.ListCharAll.UseCompatibleStateImageBehavior = False
        Me.ListCharAll.View = System.Windows.Forms.View.Details
        '
        '__ListChar_1_ColumnHeader_1
        '
        Me.__ListChar_1_ColumnHeader_1.Text = "All characters"
        Me.__ListChar_1_ColumnHeader_1.Width = 116
        '
        '__ListChar_1_ColumnHeader_2
        '
        Me.__ListChar_1_ColumnHeader_2.Text = "Full Name"
        Me.__ListChar_1_ColumnHeader_2.Width = 170
        '
        'ctxListsRC
        '
        Me.ctxListsRC.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddListItem, Me.tsmEditListItem})
        Me.ctxListsRC.Name = "ctxCharRC"
        Me.ctxListsRC.Size = New System.Drawing.Size(113, 56)
        '
        'tsmAddListItem
        '
        Me.tsmAddListItem.Name = "tsmAddListItem"
        Me.tsmAddListItem.Size = New System.Drawing.Size(112, 26)
        Me.tsmAddListItem.Text = "New"
        '
        'tsmEditListItem
        '
        Me.tsmEditListItem.Name = "tsmEditListItem"
        Me.tsmEditListItem.Size = New System.Drawing.Size(112, 26)
        Me.tsmEditListItem.Text = "Edit"
        '
        'ListCharUsed
        '
        Me.ListCharUsed.AllowDrop = True
        Me.ListCharUsed.BackColor = System.Drawing.SystemColors.Window
        Me.ListCharUsed.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListCharUsed.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.__ListChar_0_ColumnHeader_1, Me.__ListChar_0_ColumnHeader_2})
        Me.ListCharUsed.ContextMenuStrip = Me.ctxListsRC
        Me.ListCharUsed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListCharUsed.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListCharUsed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListCharUsed.FullRowSelect = True
        Me.ListCharUsed.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListCharUsed.HideSelection = False
        Me.ListCharUsed.Location = New System.Drawing.Point(6, 6)
        Me.ListCharUsed.Name = "ListCharUsed"
        Me.ListCharUsed.Size = New System.Drawing.Size(430, 218)
        Me.ListCharUsed.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.ListCharUsed, "Double-click to edit")
        Me.ListCharUsed.UseCompatibleStateImageBehavior = False
        Me.ListCharUsed.View = System.Windows.Forms.View.Details
        '
        '__ListChar_0_ColumnHeader_1
        '
        Me.__ListChar_0_ColumnHeader_1.Text = "Present in scene"
        Me.__ListChar_0_ColumnHeader_1.Width = 130
        '
        '__ListChar_0_ColumnHeader_2
        '
        Me.__ListChar_0_ColumnHeader_2.Text = "Full Name"
        Me.__ListChar_0_ColumnHeader_2.Width = 170
        '
        'txtCharDesc
        '
        Me.txtCharDesc.BackColor = System.Drawing.SystemColors.Window
        Me.txtCharDesc.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtCharDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCharDesc.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCharDesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCharDesc.HideSelection = False
        Me.txtCharDesc.Location = New System.Drawing.Point(3, 3)
        Me.txtCharDesc.MaxLength = 0
        Me.txtCharDesc.Name = "txtCharDesc"
        Me.txtCharDesc.ReadOnly = True
        Me.txtCharDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCharDesc.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtCharDesc.Size = New System.Drawing.Size(433, 152)
        Me.txtCharDesc.TabIndex = 55
        Me.txtCharDesc.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtCharDesc, "Character description - Double-click to edit")
        '
        'txtCharNotes
        '
        Me.txtCharNotes.BackColor = System.Drawing.SystemColors.Window
        Me.txtCharNotes.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtCharNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCharNotes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCharNotes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCharNotes.HideSelection = False
        Me.txtCharNotes.Location = New System.Drawing.Point(442, 3)
        Me.txtCharNotes.MaxLength = 0
        Me.txtCharNotes.Name = "txtCharNotes"
        Me.txtCharNotes.ReadOnly = True
        Me.txtCharNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCharNotes.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtCharNotes.Size = New System.Drawing.Size(433, 152)
        Me.txtCharNotes.TabIndex = 58
        Me.txtCharNotes.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtCharNotes, "Double-click to edit")
        '
        'cmdSelectImage
        '
        Me.cmdSelectImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectImage.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelectImage.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectImage.Location = New System.Drawing.Point(822, 6)
        Me.cmdSelectImage.Name = "cmdSelectImage"
        Me.cmdSelectImage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelectImage.Size = New System.Drawing.Size(67, 39)
        Me.cmdSelectImage.TabIndex = 27
        Me.cmdSelectImage.Text = "Select"
        Me.ToolTip1.SetToolTip(Me.cmdSelectImage, "I recommend a size no larger than 300-400 pixels wide. Huge images will be slow t" & _
        "o load and should be resampled first.")
        Me.cmdSelectImage.UseVisualStyleBackColor = True
        '
        'cmdSwitchDateMode1
        '
        Me.cmdSwitchDateMode1.AccessibleName = "Switch to Specific Time"
        Me.cmdSwitchDateMode1.Location = New System.Drawing.Point(288, 22)
        Me.cmdSwitchDateMode1.Name = "cmdSwitchDateMode1"
        Me.cmdSwitchDateMode1.Size = New System.Drawing.Size(39, 34)
        Me.cmdSwitchDateMode1.TabIndex = 12
        Me.cmdSwitchDateMode1.Text = "Sw"
        Me.ToolTip1.SetToolTip(Me.cmdSwitchDateMode1, "Switch to other date mode")
        Me.cmdSwitchDateMode1.UseVisualStyleBackColor = True
        '
        'txtNotes
        '
        Me.txtNotes.AcceptsTab = True
        Me.txtNotes.BackColor = System.Drawing.SystemColors.Window
        Me.txtNotes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNotes.Location = New System.Drawing.Point(3, 3)
        Me.txtNotes.MaxLength = 0
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNotes.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(896, 450)
        Me.txtNotes.TabIndex = 53
        Me.txtNotes.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtNotes, "Enter any notes relevant to this scene")
        '
        'txtTags
        '
        Me.txtTags.Location = New System.Drawing.Point(119, 24)
        Me.txtTags.Name = "txtTags"
        Me.txtTags.Size = New System.Drawing.Size(658, 25)
        Me.txtTags.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.txtTags, "Separate tags with commas")
        '
        'ListLocUsed
        '
        Me.ListLocUsed.AllowDrop = True
        Me.ListLocUsed.BackColor = System.Drawing.SystemColors.Window
        Me.ListLocUsed.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListLocUsed.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListLocUsed.ContextMenuStrip = Me.ctxListsRC
        Me.ListLocUsed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListLocUsed.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListLocUsed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListLocUsed.FullRowSelect = True
        Me.ListLocUsed.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListLocUsed.HideSelection = False
        Me.ListLocUsed.Location = New System.Drawing.Point(3, 3)
        Me.ListLocUsed.Name = "ListLocUsed"
        Me.ListLocUsed.Size = New System.Drawing.Size(442, 444)
        Me.ListLocUsed.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.ListLocUsed, "Double-click to edit")
        Me.ListLocUsed.UseCompatibleStateImageBehavior = False
        Me.ListLocUsed.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Present in scene"
        Me.ColumnHeader1.Width = 318
        '
        'ListLocAll
        '
        Me.ListLocAll.AllowDrop = True
        Me.ListLocAll.BackColor = System.Drawing.SystemColors.Window
        Me.ListLocAll.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListLocAll.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.ListLocAll.ContextMenuStrip = Me.ctxListsRC
        Me.ListLocAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListLocAll.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListLocAll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListLocAll.FullRowSelect = True
        Me.ListLocAll.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListLocAll.HideSelection = False
        Me.ListLocAll.Location = New System.Drawing.Point(451, 3)
        Me.ListLocAll.Name = "ListLocAll"
        Me.ListLocAll.Size = New System.Drawing.Size(442, 444)
        Me.ListLocAll.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.ListLocAll, "Double-click to edit")
        Me.ListLocAll.UseCompatibleStateImageBehavior = False
        Me.ListLocAll.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "All"
        Me.ColumnHeader3.Width = 315
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.ListView1.ContextMenuStrip = Me.ctxListsRC
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(347, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(338, 431)
        Me.ListView1.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.ListView1, "Double-click to edit")
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "All"
        Me.ColumnHeader2.Width = 315
        '
        'ListView2
        '
        Me.ListView2.AllowDrop = True
        Me.ListView2.BackColor = System.Drawing.SystemColors.Window
        Me.ListView2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.ListView2.ContextMenuStrip = Me.ctxListsRC
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView2.FullRowSelect = True
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(3, 3)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(338, 431)
        Me.ListView2.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.ListView2, "Double-click to edit")
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Present in scene"
        Me.ColumnHeader4.Width = 318
        '
        'ListItemsAll
        '
        Me.ListItemsAll.AllowDrop = True
        Me.ListItemsAll.BackColor = System.Drawing.SystemColors.Window
        Me.ListItemsAll.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListItemsAll.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5})
        Me.ListItemsAll.ContextMenuStrip = Me.ctxListsRC
        Me.ListItemsAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListItemsAll.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListItemsAll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListItemsAll.FullRowSelect = True
        Me.ListItemsAll.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListItemsAll.HideSelection = False
        Me.ListItemsAll.Location = New System.Drawing.Point(451, 3)
        Me.ListItemsAll.Name = "ListItemsAll"
        Me.ListItemsAll.Size = New System.Drawing.Size(442, 444)
        Me.ListItemsAll.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.ListItemsAll, "Double-click to edit")
        Me.ListItemsAll.UseCompatibleStateImageBehavior = False
        Me.ListItemsAll.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "All"
        Me.ColumnHeader5.Width = 315
        '
        'listItemsUsed
        '
        Me.listItemsUsed.AllowDrop = True
        Me.listItemsUsed.BackColor = System.Drawing.SystemColors.Window
        Me.listItemsUsed.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.listItemsUsed.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6})
        Me.listItemsUsed.ContextMenuStrip = Me.ctxListsRC
        Me.listItemsUsed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listItemsUsed.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listItemsUsed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.listItemsUsed.FullRowSelect = True
        Me.listItemsUsed.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.listItemsUsed.HideSelection = False
        Me.listItemsUsed.Location = New System.Drawing.Point(3, 3)
        Me.listItemsUsed.Name = "listItemsUsed"
        Me.listItemsUsed.Size = New System.Drawing.Size(442, 444)
        Me.listItemsUsed.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.listItemsUsed, "Double-click to edit")
        Me.listItemsUsed.UseCompatibleStateImageBehavior = False
        Me.listItemsUsed.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Present in scene"
        Me.ColumnHeader6.Width = 318
        '
        'optAction
        '
        Me.optAction.AccessibleName = "Action Scene"
        Me.optAction.AutoSize = True
        Me.optAction.Checked = True
        Me.optAction.Location = New System.Drawing.Point(6, 29)
        Me.optAction.Name = "optAction"
        Me.optAction.Size = New System.Drawing.Size(66, 23)
        Me.optAction.TabIndex = 1
        Me.optAction.TabStop = True
        Me.optAction.Text = "Action"
        Me.ToolTip1.SetToolTip(Me.optAction, "A scene where characters initiate events")
        Me.optAction.UseVisualStyleBackColor = True
        '
        'optReaction
        '
        Me.optReaction.AccessibleName = "Reaction scene"
        Me.optReaction.Location = New System.Drawing.Point(104, 23)
        Me.optReaction.Name = "optReaction"
        Me.optReaction.Size = New System.Drawing.Size(109, 39)
        Me.optReaction.TabIndex = 2
        Me.optReaction.Text = "Reaction"
        Me.ToolTip1.SetToolTip(Me.optReaction, "A scene where characters react to events in the previous scene")
        Me.optReaction.UseVisualStyleBackColor = True
        '
        'chkAppendToPrev
        '
        Me.chkAppendToPrev.AutoSize = True
        Me.chkAppendToPrev.Location = New System.Drawing.Point(546, 17)
        Me.chkAppendToPrev.Name = "chkAppendToPrev"
        Me.chkAppendToPrev.Size = New System.Drawing.Size(187, 23)
        Me.chkAppendToPrev.TabIndex = 19
        Me.chkAppendToPrev.Text = "Append to previous scene"
        Me.ToolTip1.SetToolTip(Me.chkAppendToPrev, "When ticked, this scene is printed/exported as part of the previous scene.")
        Me.chkAppendToPrev.UseVisualStyleBackColor = True
        '
        'chkWhenRTFChapters
        '
        Me.chkWhenRTFChapters.AutoSize = True
        Me.chkWhenRTFChapters.Location = New System.Drawing.Point(3, 102)
        Me.chkWhenRTFChapters.Name = "chkWhenRTFChapters"
        Me.chkWhenRTFChapters.Size = New System.Drawing.Size(170, 23)
        Me.chkWhenRTFChapters.TabIndex = 0
        Me.chkWhenRTFChapters.Text = "Exporting RTF Chapters"
        Me.ToolTip1.SetToolTip(Me.chkWhenRTFChapters, "When exporting RTF to individual chapters")
        Me.chkWhenRTFChapters.UseVisualStyleBackColor = True
        '
        'txtDesc
        '
        Me.txtDesc.AcceptsTab = True
        Me.txtDesc.AccessibleName = "Scene Description"
        Me.txtDesc.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutMainDetails.SetColumnSpan(Me.txtDesc, 3)
        Me.txtDesc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDesc.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDesc.Location = New System.Drawing.Point(139, 43)
        Me.txtDesc.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.txtDesc.MaxLength = 0
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDesc.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtDesc.Size = New System.Drawing.Size(751, 301)
        Me.txtDesc.TabIndex = 59
        Me.txtDesc.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtDesc, "A summary of the scene content (Used to generate the auto synopsis)")
        '
        'txtTitle
        '
        Me.txtTitle.AcceptsReturn = True
        Me.txtTitle.AccessibleName = "Scene Title"
        Me.txtTitle.BackColor = System.Drawing.SystemColors.Window
        Me.txtTitle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTitle.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.txtTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTitle.Location = New System.Drawing.Point(3, 3)
        Me.txtTitle.MaxLength = 0
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTitle.Size = New System.Drawing.Size(478, 25)
        Me.txtTitle.TabIndex = 1
        Me.txtTitle.Text = "New Scene"
        Me.ToolTip1.SetToolTip(Me.txtTitle, "A one-line title for this scene")
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuScene, Me.mnuEdit, Me.mnuSpellMenu, Me.SettingsToolStripMenuItem, Me.mnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(916, 29)
        Me.MainMenu1.TabIndex = 72
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuSaveAndExit, Me.pbar1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(46, 25)
        Me.mnuFile.Text = "File"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(171, 26)
        Me.mnuSave.Text = "Save"
        '
        'mnuSaveAndExit
        '
        Me.mnuSaveAndExit.Name = "mnuSaveAndExit"
        Me.mnuSaveAndExit.Size = New System.Drawing.Size(171, 26)
        Me.mnuSaveAndExit.Text = "Save and Exit"
        '
        'pbar1
        '
        Me.pbar1.Name = "pbar1"
        Me.pbar1.Size = New System.Drawing.Size(168, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(171, 26)
        Me.mnuExit.Text = "Close"
        '
        'mnuScene
        '
        Me.mnuScene.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertScene, Me.mnuNewScene, Me.pbar12, Me.mnuPrintScene, Me.scnsplit, Me.mnuSplitScene0, Me.mnuSplitScene1, Me.mnuSplitScene2, Me.mnuSplitSceneCustom, Me.pbarsplit, Me.mnuTop20, Me.pbaryb, Me.mnuyBook, Me.ViewInReverseOrderToolStripMenuItem, Me.ClearImageToolStripMenuItem})
        Me.mnuScene.Name = "mnuScene"
        Me.mnuScene.Size = New System.Drawing.Size(63, 25)
        Me.mnuScene.Text = "Scene"
        '
        'mnuInsertScene
        '
        Me.mnuInsertScene.Name = "mnuInsertScene"
        Me.mnuInsertScene.Size = New System.Drawing.Size(277, 26)
        Me.mnuInsertScene.Text = "Insert Scene (before current)"
        '
        'mnuNewScene
        '
        Me.mnuNewScene.Name = "mnuNewScene"
        Me.mnuNewScene.Size = New System.Drawing.Size(277, 26)
        Me.mnuNewScene.Text = "Add Scene (after current)"
        '
        'pbar12
        '
        Me.pbar12.Name = "pbar12"
        Me.pbar12.Size = New System.Drawing.Size(274, 6)
        '
        'mnuPrintScene
        '
        Me.mnuPrintScene.Name = "mnuPrintScene"
        Me.mnuPrintScene.Size = New System.Drawing.Size(277, 26)
        Me.mnuPrintScene.Text = "Print Scene"
        '
        'scnsplit
        '
        Me.scnsplit.Name = "scnsplit"
        Me.scnsplit.Size = New System.Drawing.Size(274, 6)
        '
        'mnuSplitScene0
        '
        Me.mnuSplitScene0.Name = "mnuSplitScene0"
        Me.mnuSplitScene0.Size = New System.Drawing.Size(277, 26)
        Me.mnuSplitScene0.Tag = "* * *"
        Me.mnuSplitScene0.Text = "Split scene on '* * *'"
        '
        'mnuSplitScene1
        '
        Me.mnuSplitScene1.Name = "mnuSplitScene1"
        Me.mnuSplitScene1.Size = New System.Drawing.Size(277, 26)
        Me.mnuSplitScene1.Tag = "***"
        Me.mnuSplitScene1.Text = "Split scene on '***'"
        '
        'mnuSplitScene2
        '
        Me.mnuSplitScene2.Name = "mnuSplitScene2"
        Me.mnuSplitScene2.Size = New System.Drawing.Size(277, 26)
        Me.mnuSplitScene2.Tag = "#"
        Me.mnuSplitScene2.Text = "Split scene on '#'"
        '
        'mnuSplitSceneCustom
        '
        Me.mnuSplitSceneCustom.Name = "mnuSplitSceneCustom"
        Me.mnuSplitSceneCustom.Size = New System.Drawing.Size(277, 26)
        Me.mnuSplitSceneCustom.Text = "Split scene on custom"
        '
        'pbarsplit
        '
        Me.pbarsplit.Name = "pbarsplit"
        Me.pbarsplit.Size = New System.Drawing.Size(274, 6)
        '
        'mnuTop20
        '
        Me.mnuTop20.Name = "mnuTop20"
        Me.mnuTop20.Size = New System.Drawing.Size(277, 26)
        Me.mnuTop20.Text = "Show word usage"
        '
        'pbaryb
        '
        Me.pbaryb.Name = "pbaryb"
        Me.pbaryb.Size = New System.Drawing.Size(274, 6)
        '
        'mnuyBook
        '
        Me.mnuyBook.Name = "mnuyBook"
        Me.mnuyBook.Size = New System.Drawing.Size(277, 26)
        Me.mnuyBook.Text = "View scene in yBook"
        '
        'ViewInReverseOrderToolStripMenuItem
        '
        Me.ViewInReverseOrderToolStripMenuItem.Name = "ViewInReverseOrderToolStripMenuItem"
        Me.ViewInReverseOrderToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.ViewInReverseOrderToolStripMenuItem.Text = "View in reverse order"
        '
        'ClearImageToolStripMenuItem
        '
        Me.ClearImageToolStripMenuItem.Name = "ClearImageToolStripMenuItem"
        Me.ClearImageToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.ClearImageToolStripMenuItem.Text = "Remove Picture"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoCtrlZToolStripMenuItem, Me.RedoCtrlYToolStripMenuItem, Me.ToolStripSeparator14, Me.mnuBarCopy, Me.mnuBarPaste, Me.pbarPaste, Me.mnuFind, Me.mnuFindNext, Me.mnuFindPrev, Me.mnuReplace, Me.ToolStripSeparator11, Me.ClearSelectedHighlightToolStripMenuItem})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(48, 25)
        Me.mnuEdit.Text = "Edit"
        '
        'UndoCtrlZToolStripMenuItem
        '
        Me.UndoCtrlZToolStripMenuItem.Name = "UndoCtrlZToolStripMenuItem"
        Me.UndoCtrlZToolStripMenuItem.Size = New System.Drawing.Size(243, 26)
        Me.UndoCtrlZToolStripMenuItem.Text = "Undo (Ctrl-Z)"
        '
        'RedoCtrlYToolStripMenuItem
        '
        Me.RedoCtrlYToolStripMenuItem.Name = "RedoCtrlYToolStripMenuItem"
        Me.RedoCtrlYToolStripMenuItem.Size = New System.Drawing.Size(243, 26)
        Me.RedoCtrlYToolStripMenuItem.Text = "Redo (Ctrl-Y)"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(240, 6)
        '
        'mnuBarCopy
        '
        Me.mnuBarCopy.Name = "mnuBarCopy"
        Me.mnuBarCopy.Size = New System.Drawing.Size(243, 26)
        Me.mnuBarCopy.Text = "Copy"
        '
        'mnuBarPaste
        '
        Me.mnuBarPaste.Name = "mnuBarPaste"
        Me.mnuBarPaste.Size = New System.Drawing.Size(243, 26)
        Me.mnuBarPaste.Text = "Paste"
        '
        'pbarPaste
        '
        Me.pbarPaste.Name = "pbarPaste"
        Me.pbarPaste.Size = New System.Drawing.Size(240, 6)
        '
        'mnuFind
        '
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.Size = New System.Drawing.Size(243, 26)
        Me.mnuFind.Text = "Find (Ctrl-F)"
        '
        'mnuFindNext
        '
        Me.mnuFindNext.Name = "mnuFindNext"
        Me.mnuFindNext.Size = New System.Drawing.Size(243, 26)
        Me.mnuFindNext.Text = "Find Next (F3)"
        '
        'mnuFindPrev
        '
        Me.mnuFindPrev.Name = "mnuFindPrev"
        Me.mnuFindPrev.Size = New System.Drawing.Size(243, 26)
        Me.mnuFindPrev.Text = "Find Previous (Shift-F3)"
        '
        'mnuReplace
        '
        Me.mnuReplace.Name = "mnuReplace"
        Me.mnuReplace.Size = New System.Drawing.Size(243, 26)
        Me.mnuReplace.Text = "Replace (Ctrl-H)"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(240, 6)
        '
        'ClearSelectedHighlightToolStripMenuItem
        '
        Me.ClearSelectedHighlightToolStripMenuItem.Name = "ClearSelectedHighlightToolStripMenuItem"
        Me.ClearSelectedHighlightToolStripMenuItem.Size = New System.Drawing.Size(243, 26)
        Me.ClearSelectedHighlightToolStripMenuItem.Text = "Clear selected highlight"
        '
        'mnuSpellMenu
        '
        Me.mnuSpellMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInstallDictionary, Me.mnuCheckNow, Me.mnuClear, Me.mnuSpellingOn, Me.ToolStripSeparator2, Me.OpenDictionaryFolderToolStripMenuItem})
        Me.mnuSpellMenu.Name = "mnuSpellMenu"
        Me.mnuSpellMenu.Size = New System.Drawing.Size(78, 25)
        Me.mnuSpellMenu.Text = "Spelling"
        '
        'mnuInstallDictionary
        '
        Me.mnuInstallDictionary.Name = "mnuInstallDictionary"
        Me.mnuInstallDictionary.Size = New System.Drawing.Size(297, 26)
        Me.mnuInstallDictionary.Text = "Install Dictionary"
        '
        'mnuCheckNow
        '
        Me.mnuCheckNow.Name = "mnuCheckNow"
        Me.mnuCheckNow.Size = New System.Drawing.Size(297, 26)
        Me.mnuCheckNow.Text = "Check Now (F7)"
        Me.mnuCheckNow.Visible = False
        '
        'mnuClear
        '
        Me.mnuClear.Name = "mnuClear"
        Me.mnuClear.Size = New System.Drawing.Size(297, 26)
        Me.mnuClear.Text = "Clear"
        Me.mnuClear.Visible = False
        '
        'mnuSpellingOn
        '
        Me.mnuSpellingOn.Name = "mnuSpellingOn"
        Me.mnuSpellingOn.Size = New System.Drawing.Size(297, 26)
        Me.mnuSpellingOn.Text = "Spell check on display and save"
        Me.mnuSpellingOn.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(294, 6)
        '
        'OpenDictionaryFolderToolStripMenuItem
        '
        Me.OpenDictionaryFolderToolStripMenuItem.Name = "OpenDictionaryFolderToolStripMenuItem"
        Me.OpenDictionaryFolderToolStripMenuItem.Size = New System.Drawing.Size(297, 26)
        Me.OpenDictionaryFolderToolStripMenuItem.Text = "Open the dictionary folder"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSettings, Me.mnuSelectFont, Me.ToolStripSeparator4, Me.mnuMarkKnownChar, Me.mnuMarkKnownLocations, Me.mnuMarkKnownItems, Me.ClickableHyperlinksToolStripMenuItem, Me.ToolStripSeparator1, Me.SetFontColourToolStripMenuItem, Me.SetBackgroundColourToolStripMenuItem, Me.CustomColoursToolStripMenuItem, Me.ToolStripSeparator9, Me.SetParagraphIndentToolStripMenuItem, Me.AllowTABInEditorWindowToolStripMenuItem, Me.UseRightctrlForDBCSEntryToolStripMenuItem, Me.HideFontBarToolStripMenuItem1, Me.ToolStripSeparator17, Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem, Me.AlwaysCapitaliseIToolStripMenuItem, Me.TypewriterSoundsToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(78, 25)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'mnuSettings
        '
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(301, 26)
        Me.mnuSettings.Text = "Autobackups && Punctuation"
        '
        'mnuSelectFont
        '
        Me.mnuSelectFont.Name = "mnuSelectFont"
        Me.mnuSelectFont.Size = New System.Drawing.Size(301, 26)
        Me.mnuSelectFont.Text = "Choose default font"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(298, 6)
        '
        'mnuMarkKnownChar
        '
        Me.mnuMarkKnownChar.Name = "mnuMarkKnownChar"
        Me.mnuMarkKnownChar.Size = New System.Drawing.Size(301, 26)
        Me.mnuMarkKnownChar.Text = "Mark known characters"
        '
        'mnuMarkKnownLocations
        '
        Me.mnuMarkKnownLocations.Name = "mnuMarkKnownLocations"
        Me.mnuMarkKnownLocations.Size = New System.Drawing.Size(301, 26)
        Me.mnuMarkKnownLocations.Text = "Mark known locations"
        '
        'mnuMarkKnownItems
        '
        Me.mnuMarkKnownItems.Name = "mnuMarkKnownItems"
        Me.mnuMarkKnownItems.Size = New System.Drawing.Size(301, 26)
        Me.mnuMarkKnownItems.Text = "Mark known items"
        '
        'ClickableHyperlinksToolStripMenuItem
        '
        Me.ClickableHyperlinksToolStripMenuItem.Checked = True
        Me.ClickableHyperlinksToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ClickableHyperlinksToolStripMenuItem.Name = "ClickableHyperlinksToolStripMenuItem"
        Me.ClickableHyperlinksToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.ClickableHyperlinksToolStripMenuItem.Text = "Clickable Hyperlinks"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(298, 6)
        '
        'SetFontColourToolStripMenuItem
        '
        Me.SetFontColourToolStripMenuItem.Name = "SetFontColourToolStripMenuItem"
        Me.SetFontColourToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.SetFontColourToolStripMenuItem.Text = "Set font colour"
        '
        'SetBackgroundColourToolStripMenuItem
        '
        Me.SetBackgroundColourToolStripMenuItem.Name = "SetBackgroundColourToolStripMenuItem"
        Me.SetBackgroundColourToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.SetBackgroundColourToolStripMenuItem.Text = "Set background colour"
        '
        'CustomColoursToolStripMenuItem
        '
        Me.CustomColoursToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetCharacterHighlightToolStripMenuItem, Me.SetLocationsColourToolStripMenuItem, Me.SetItemsColourToolStripMenuItem, Me.DefaultsToolStripMenuItem, Me.ToolStripSeparator15, Me.SetSpellCheckColourToolStripMenuItem, Me.tsmDefaultSpellColour, Me.ToolStripSeparator16, Me.SetHighlightColourToolStripMenuItem})
        Me.CustomColoursToolStripMenuItem.Name = "CustomColoursToolStripMenuItem"
        Me.CustomColoursToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.CustomColoursToolStripMenuItem.Text = "Custom Colours"
        '
        'SetCharacterHighlightToolStripMenuItem
        '
        Me.SetCharacterHighlightToolStripMenuItem.Name = "SetCharacterHighlightToolStripMenuItem"
        Me.SetCharacterHighlightToolStripMenuItem.Size = New System.Drawing.Size(276, 26)
        Me.SetCharacterHighlightToolStripMenuItem.Text = "Set known characters colour"
        '
        'SetLocationsColourToolStripMenuItem
        '
        Me.SetLocationsColourToolStripMenuItem.Name = "SetLocationsColourToolStripMenuItem"
        Me.SetLocationsColourToolStripMenuItem.Size = New System.Drawing.Size(276, 26)
        Me.SetLocationsColourToolStripMenuItem.Text = "Set locations colour"
        '
        'SetItemsColourToolStripMenuItem
        '
        Me.SetItemsColourToolStripMenuItem.Name = "SetItemsColourToolStripMenuItem"
        Me.SetItemsColourToolStripMenuItem.Size = New System.Drawing.Size(276, 26)
        Me.SetItemsColourToolStripMenuItem.Text = "Set items colour"
        '
        'DefaultsToolStripMenuItem
        '
        Me.DefaultsToolStripMenuItem.Name = "DefaultsToolStripMenuItem"
        Me.DefaultsToolStripMenuItem.Size = New System.Drawing.Size(276, 26)
        Me.DefaultsToolStripMenuItem.Text = "Defaults"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(273, 6)
        '
        'SetSpellCheckColourToolStripMenuItem
        '
        Me.SetSpellCheckColourToolStripMenuItem.Name = "SetSpellCheckColourToolStripMenuItem"
        Me.SetSpellCheckColourToolStripMenuItem.Size = New System.Drawing.Size(276, 26)
        Me.SetSpellCheckColourToolStripMenuItem.Text = "Set spell check colour"
        '
        'tsmDefaultSpellColour
        '
        Me.tsmDefaultSpellColour.Name = "tsmDefaultSpellColour"
        Me.tsmDefaultSpellColour.Size = New System.Drawing.Size(276, 26)
        Me.tsmDefaultSpellColour.Text = "Default"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(273, 6)
        '
        'SetHighlightColourToolStripMenuItem
        '
        Me.SetHighlightColourToolStripMenuItem.Name = "SetHighlightColourToolStripMenuItem"
        Me.SetHighlightColourToolStripMenuItem.Size = New System.Drawing.Size(276, 26)
        Me.SetHighlightColourToolStripMenuItem.Text = "Setup highlight colours"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(298, 6)
        '
        'SetParagraphIndentToolStripMenuItem
        '
        Me.SetParagraphIndentToolStripMenuItem.Name = "SetParagraphIndentToolStripMenuItem"
        Me.SetParagraphIndentToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.SetParagraphIndentToolStripMenuItem.Text = "Set Paragraph Indent"
        '
        'AllowTABInEditorWindowToolStripMenuItem
        '
        Me.AllowTABInEditorWindowToolStripMenuItem.Name = "AllowTABInEditorWindowToolStripMenuItem"
        Me.AllowTABInEditorWindowToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.AllowTABInEditorWindowToolStripMenuItem.Text = "Allow TAB in editor window"
        '
        'UseRightctrlForDBCSEntryToolStripMenuItem
        '
        Me.UseRightctrlForDBCSEntryToolStripMenuItem.Name = "UseRightctrlForDBCSEntryToolStripMenuItem"
        Me.UseRightctrlForDBCSEntryToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.UseRightctrlForDBCSEntryToolStripMenuItem.Text = "Use right-ctrl for DBCS entry"
        '
        'HideFontBarToolStripMenuItem1
        '
        Me.HideFontBarToolStripMenuItem1.Name = "HideFontBarToolStripMenuItem1"
        Me.HideFontBarToolStripMenuItem1.Size = New System.Drawing.Size(301, 26)
        Me.HideFontBarToolStripMenuItem1.Text = "Hide font bar"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(298, 6)
        '
        'CapitaliseFirstLetterOfSentenceToolStripMenuItem
        '
        Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem.Name = "CapitaliseFirstLetterOfSentenceToolStripMenuItem"
        Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem.Text = "Capitalise first letter of sentence"
        '
        'AlwaysCapitaliseIToolStripMenuItem
        '
        Me.AlwaysCapitaliseIToolStripMenuItem.Name = "AlwaysCapitaliseIToolStripMenuItem"
        Me.AlwaysCapitaliseIToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.AlwaysCapitaliseIToolStripMenuItem.Text = "Always capitalise 'I'"
        '
        'TypewriterSoundsToolStripMenuItem
        '
        Me.TypewriterSoundsToolStripMenuItem.Name = "TypewriterSoundsToolStripMenuItem"
        Me.TypewriterSoundsToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.TypewriterSoundsToolStripMenuItem.Text = "Typewriter sounds"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualToolStripMenuItem, Me.mnuWritingTips, Me.KeyboardShortcutsToolStripMenuItem, Me.StatusRatingsToolStripMenuItem, Me.SpecialCodesToolStripMenuItem})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(54, 25)
        Me.mnuHelp.Text = "Help"
        '
        'ManualToolStripMenuItem
        '
        Me.ManualToolStripMenuItem.Name = "ManualToolStripMenuItem"
        Me.ManualToolStripMenuItem.Size = New System.Drawing.Size(216, 26)
        Me.ManualToolStripMenuItem.Text = "Contents"
        '
        'mnuWritingTips
        '
        Me.mnuWritingTips.Name = "mnuWritingTips"
        Me.mnuWritingTips.Size = New System.Drawing.Size(216, 26)
        Me.mnuWritingTips.Text = "Writing Tips"
        '
        'KeyboardShortcutsToolStripMenuItem
        '
        Me.KeyboardShortcutsToolStripMenuItem.Name = "KeyboardShortcutsToolStripMenuItem"
        Me.KeyboardShortcutsToolStripMenuItem.Size = New System.Drawing.Size(216, 26)
        Me.KeyboardShortcutsToolStripMenuItem.Text = "Keyboard Shortcuts"
        '
        'StatusRatingsToolStripMenuItem
        '
        Me.StatusRatingsToolStripMenuItem.Name = "StatusRatingsToolStripMenuItem"
        Me.StatusRatingsToolStripMenuItem.Size = New System.Drawing.Size(216, 26)
        Me.StatusRatingsToolStripMenuItem.Text = "Status, Ratings"
        '
        'SpecialCodesToolStripMenuItem
        '
        Me.SpecialCodesToolStripMenuItem.Name = "SpecialCodesToolStripMenuItem"
        Me.SpecialCodesToolStripMenuItem.Size = New System.Drawing.Size(216, 26)
        Me.SpecialCodesToolStripMenuItem.Text = "Special Codes"
        '
        'TimerWC
        '
        Me.TimerWC.Interval = 2000
        '
        'TimerBackup
        '
        Me.TimerBackup.Interval = 5000
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "yw_Note_16_ico.ico")
        Me.ImageList1.Images.SetKeyName(1, "yw_Art_16.ico")
        Me.ImageList1.Images.SetKeyName(2, "yw_Char_16.ico")
        Me.ImageList1.Images.SetKeyName(3, "yw_Item.ico")
        Me.ImageList1.Images.SetKeyName(4, "yw_Location.ico")
        Me.ImageList1.Images.SetKeyName(5, "yw_Scene_16_ico.ico")
        Me.ImageList1.Images.SetKeyName(6, "ywChapterOther_16.png")
        Me.ImageList1.Images.SetKeyName(7, "Conflict")
        Me.ImageList1.Images.SetKeyName(8, "Goal")
        Me.ImageList1.Images.SetKeyName(9, "Outcome")
        '
        'TimerExit
        '
        Me.TimerExit.Interval = 120
        '
        'txtMain
        '
        Me.txtMain.AccessibleName = "Scene Content"
        Me.txtMain.AutoWordSelection = True
        Me.txtMain.ContextMenuStrip = Me.ctxRC
        Me.txtMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMain.EnableAutoDragDrop = True
        Me.txtMain.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMain.HideSelection = False
        Me.txtMain.Location = New System.Drawing.Point(3, 3)
        Me.txtMain.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.txtMain.Name = "txtMain"
        Me.txtMain.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtMain.Size = New System.Drawing.Size(890, 418)
        Me.txtMain.TabIndex = 0
        Me.txtMain.Text = ""
        '
        'ctxRC
        '
        Me.ctxRC.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxCut, Me.ctxCopy, Me.ctxPaste, Me.ToolStripSeparator5, Me.ctxCutAsTitle, Me.ctxCutAsDesc, Me.tsbSepDict, Me.ctxAddToDict, Me.ToolStripSeparator7, Me.AddSelectionAsNewCharacterToolStripMenuItem, Me.CreateLocationFromSelectionToolStripMenuItem, Me.CreateItemFromSelectionToolStripMenuItem, Me.ToolStripSeparator18, Me.InsertLinkToolStripMenuItem, Me.ReplaceWithToolStripMenuItem, Me.ctxDictLookup, Me.ctxThesLookup, Me.ToolStripSeparator8, Me.ctxFGColour, Me.ctxBGColour, Me.ToolStripSeparator6, Me.FullScreenEditorToolStripMenu, Me.FullScreenEditorWithMarginsToolStripMenuItem, Me.TiledEditorWindowsToolStripMenuItem})
        Me.ctxRC.Name = "ctxRC"
        Me.ctxRC.Size = New System.Drawing.Size(320, 508)
        '
        'ctxCut
        '
        Me.ctxCut.Name = "ctxCut"
        Me.ctxCut.Size = New System.Drawing.Size(319, 26)
        Me.ctxCut.Text = "Cut"
        '
        'ctxCopy
        '
        Me.ctxCopy.Name = "ctxCopy"
        Me.ctxCopy.Size = New System.Drawing.Size(319, 26)
        Me.ctxCopy.Text = "Copy"
        '
        'ctxPaste
        '
        Me.ctxPaste.Name = "ctxPaste"
        Me.ctxPaste.Size = New System.Drawing.Size(319, 26)
        Me.ctxPaste.Text = "Paste"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(316, 6)
        '
        'ctxCutAsTitle
        '
        Me.ctxCutAsTitle.Name = "ctxCutAsTitle"
        Me.ctxCutAsTitle.Size = New System.Drawing.Size(319, 26)
        Me.ctxCutAsTitle.Text = "Cut selection as scene title"
        '
        'ctxCutAsDesc
        '
        Me.ctxCutAsDesc.Name = "ctxCutAsDesc"
        Me.ctxCutAsDesc.Size = New System.Drawing.Size(319, 26)
        Me.ctxCutAsDesc.Text = "Cut selection for scene description"
        '
        'tsbSepDict
        '
        Me.tsbSepDict.Name = "tsbSepDict"
        Me.tsbSepDict.Size = New System.Drawing.Size(316, 6)
        '
        'ctxAddToDict
        '
        Me.ctxAddToDict.Name = "ctxAddToDict"
        Me.ctxAddToDict.Size = New System.Drawing.Size(319, 26)
        Me.ctxAddToDict.Text = "Add selection to custom dictionary"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(316, 6)
        '
        'AddSelectionAsNewCharacterToolStripMenuItem
        '
        Me.AddSelectionAsNewCharacterToolStripMenuItem.Name = "AddSelectionAsNewCharacterToolStripMenuItem"
        Me.AddSelectionAsNewCharacterToolStripMenuItem.Size = New System.Drawing.Size(319, 26)
        Me.AddSelectionAsNewCharacterToolStripMenuItem.Text = "Create character from selection"
        '
        'CreateLocationFromSelectionToolStripMenuItem
        '
        Me.CreateLocationFromSelectionToolStripMenuItem.Name = "CreateLocationFromSelectionToolStripMenuItem"
        Me.CreateLocationFromSelectionToolStripMenuItem.Size = New System.Drawing.Size(319, 26)
        Me.CreateLocationFromSelectionToolStripMenuItem.Text = "Create location from selection"
        '
        'CreateItemFromSelectionToolStripMenuItem
        '
        Me.CreateItemFromSelectionToolStripMenuItem.Name = "CreateItemFromSelectionToolStripMenuItem"
        Me.CreateItemFromSelectionToolStripMenuItem.Size = New System.Drawing.Size(319, 26)
        Me.CreateItemFromSelectionToolStripMenuItem.Text = "Create item from selection"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(316, 6)
        '
        'InsertLinkToolStripMenuItem
        '
        Me.InsertLinkToolStripMenuItem.Name = "InsertLinkToolStripMenuItem"
        Me.InsertLinkToolStripMenuItem.Size = New System.Drawing.Size(319, 26)
        Me.InsertLinkToolStripMenuItem.Text = "Insert link"
        '
        'ReplaceWithToolStripMenuItem
        '
        Me.ReplaceWithToolStripMenuItem.Name = "ReplaceWithToolStripMenuItem"
        Me.ReplaceWithToolStripMenuItem.Size = New System.Drawing.Size(319, 26)
        Me.ReplaceWithToolStripMenuItem.Text = "Replace With ..."
        '
        'ctxDictLookup
        '
        Me.ctxDictLookup.Name = "ctxDictLookup"
        Me.ctxDictLookup.Size = New System.Drawing.Size(319, 26)
        Me.ctxDictLookup.Text = "Dictionary Lookup"
        '
        'ctxThesLookup
        '
        Me.ctxThesLookup.Name = "ctxThesLookup"
        Me.ctxThesLookup.Size = New System.Drawing.Size(319, 26)
        Me.ctxThesLookup.Text = "Thesaurus Lookup"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(316, 6)
        '
        'ctxFGColour
        '
        Me.ctxFGColour.Name = "ctxFGColour"
        Me.ctxFGColour.Size = New System.Drawing.Size(319, 26)
        Me.ctxFGColour.Text = "Set editor font colour"
        '
        'ctxBGColour
        '
        Me.ctxBGColour.Name = "ctxBGColour"
        Me.ctxBGColour.Size = New System.Drawing.Size(319, 26)
        Me.ctxBGColour.Text = "Set editor background colour"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(316, 6)
        '
        'FullScreenEditorToolStripMenu
        '
        Me.FullScreenEditorToolStripMenu.Name = "FullScreenEditorToolStripMenu"
        Me.FullScreenEditorToolStripMenu.Size = New System.Drawing.Size(319, 26)
        Me.FullScreenEditorToolStripMenu.Text = "Full screen text editor"
        '
        'FullScreenEditorWithMarginsToolStripMenuItem
        '
        Me.FullScreenEditorWithMarginsToolStripMenuItem.Name = "FullScreenEditorWithMarginsToolStripMenuItem"
        Me.FullScreenEditorWithMarginsToolStripMenuItem.Size = New System.Drawing.Size(319, 26)
        Me.FullScreenEditorWithMarginsToolStripMenuItem.Text = "Full screen editor with margins"
        '
        'TiledEditorWindowsToolStripMenuItem
        '
        Me.TiledEditorWindowsToolStripMenuItem.Name = "TiledEditorWindowsToolStripMenuItem"
        Me.TiledEditorWindowsToolStripMenuItem.Size = New System.Drawing.Size(319, 26)
        Me.TiledEditorWindowsToolStripMenuItem.Text = "Tiled editor windows"
        Me.TiledEditorWindowsToolStripMenuItem.Visible = False
        '
        'ToolStripFontbar
        '
        Me.ToolStripFontbar.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.ToolStripFontbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbCopy, Me.tsbCut, Me.tsbPaste, Me.ToolStripSeparator20, Me.tsbBold, Me.tsbItalic, Me.tsbUnderline, Me.cmbFontSize, Me.ToolStripSeparator3, Me.cmbFont, Me.tssStrikeThru, Me.tssClearSelectedFormatting, Me.cmdComment, Me.ToolStripSeparator10, Me.tsbReadAloud, Me.tsbStopReading, Me.tsbSetupSpeech, Me.ToolStripSeparator12, Me.tsmHighlight, Me.ToolStripSeparator19, Me.tsbLeftAlign, Me.tsbAlignCentre, Me.tsbAlignRight, Me.ToolStripSeparator21})
        Me.ToolStripFontbar.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripFontbar.Name = "ToolStripFontbar"
        Me.ToolStripFontbar.Size = New System.Drawing.Size(896, 26)
        Me.ToolStripFontbar.TabIndex = 74
        Me.ToolStripFontbar.Text = "ToolStrip1"
        '
        'tsbCopy
        '
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCopy.Image = CType(resources.GetObject("tsbCopy.Image"), System.Drawing.Image)
        Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(45, 23)
        Me.tsbCopy.Text = "Copy"
        Me.tsbCopy.ToolTipText = "(Ctrl+C) Copy"
        '
        'tsbCut
        '
        Me.tsbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCut.Image = CType(resources.GetObject("tsbCut.Image"), System.Drawing.Image)
        Me.tsbCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCut.Name = "tsbCut"
        Me.tsbCut.Size = New System.Drawing.Size(35, 23)
        Me.tsbCut.Text = "Cut"
        Me.tsbCut.ToolTipText = "(Ctrl+X) Cut"
        '
        'tsbPaste
        '
        Me.tsbPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPaste.Image = CType(resources.GetObject("tsbPaste.Image"), System.Drawing.Image)
        Me.tsbPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPaste.Name = "tsbPaste"
        Me.tsbPaste.Size = New System.Drawing.Size(46, 23)
        Me.tsbPaste.Text = "Paste"
        Me.tsbPaste.ToolTipText = "(Ctrl+V) Paste"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 26)
        '
        'tsbBold
        '
        Me.tsbBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbBold.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbBold.Image = CType(resources.GetObject("tsbBold.Image"), System.Drawing.Image)
        Me.tsbBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBold.Name = "tsbBold"
        Me.tsbBold.Size = New System.Drawing.Size(23, 23)
        Me.tsbBold.Text = "B"
        Me.tsbBold.ToolTipText = "(Ctrl+B) Bold"
        '
        'tsbItalic
        '
        Me.tsbItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbItalic.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbItalic.Image = CType(resources.GetObject("tsbItalic.Image"), System.Drawing.Image)
        Me.tsbItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbItalic.Name = "tsbItalic"
        Me.tsbItalic.Size = New System.Drawing.Size(23, 23)
        Me.tsbItalic.Text = "I"
        Me.tsbItalic.ToolTipText = "(Ctrl+I) Italics"
        '
        'tsbUnderline
        '
        Me.tsbUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbUnderline.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbUnderline.Image = CType(resources.GetObject("tsbUnderline.Image"), System.Drawing.Image)
        Me.tsbUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUnderline.Name = "tsbUnderline"
        Me.tsbUnderline.Size = New System.Drawing.Size(23, 23)
        Me.tsbUnderline.Text = "U"
        Me.tsbUnderline.ToolTipText = "(Ctrl+U) Underline"
        '
        'cmbFontSize
        '
        Me.cmbFontSize.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmbFontSize.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(75, 26)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(16, 25)
        '
        'cmbFont
        '
        Me.cmbFont.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmbFont.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cmbFont.Name = "cmbFont"
        Me.cmbFont.Size = New System.Drawing.Size(151, 26)
        '
        'tssStrikeThru
        '
        Me.tssStrikeThru.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tssStrikeThru.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tssStrikeThru.Image = CType(resources.GetObject("tssStrikeThru.Image"), System.Drawing.Image)
        Me.tssStrikeThru.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tssStrikeThru.Name = "tssStrikeThru"
        Me.tssStrikeThru.Size = New System.Drawing.Size(23, 23)
        Me.tssStrikeThru.Text = "S"
        Me.tssStrikeThru.ToolTipText = "Strikethrough"
        '
        'tssClearSelectedFormatting
        '
        Me.tssClearSelectedFormatting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tssClearSelectedFormatting.ForeColor = System.Drawing.Color.DarkRed
        Me.tssClearSelectedFormatting.Image = CType(resources.GetObject("tssClearSelectedFormatting.Image"), System.Drawing.Image)
        Me.tssClearSelectedFormatting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tssClearSelectedFormatting.Name = "tssClearSelectedFormatting"
        Me.tssClearSelectedFormatting.Size = New System.Drawing.Size(23, 23)
        Me.tssClearSelectedFormatting.Text = "P"
        Me.tssClearSelectedFormatting.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.tssClearSelectedFormatting.ToolTipText = "(Ctrl+P) Convert selection to plain text"
        '
        'cmdComment
        '
        Me.cmdComment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdComment.Image = CType(resources.GetObject("cmdComment.Image"), System.Drawing.Image)
        Me.cmdComment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdComment.Name = "cmdComment"
        Me.cmdComment.Size = New System.Drawing.Size(24, 23)
        Me.cmdComment.Text = "/*"
        Me.cmdComment.ToolTipText = "Convert selection to a comment. Comments are not included in your wordcount."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 26)
        '
        'tsbReadAloud
        '
        Me.tsbReadAloud.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReadAloud.Image = My.Resources.Resources.yR_Play
        Me.tsbReadAloud.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReadAloud.Name = "tsbReadAloud"
        Me.tsbReadAloud.Size = New System.Drawing.Size(23, 23)
        Me.tsbReadAloud.Text = "S"
        Me.tsbReadAloud.ToolTipText = "Read scene aloud, either selection or from cursor onwards"
        '
        'tsbStopReading
        '
        Me.tsbStopReading.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStopReading.Image = CType(resources.GetObject("tsbStopReading.Image"), System.Drawing.Image)
        Me.tsbStopReading.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStopReading.Name = "tsbStopReading"
        Me.tsbStopReading.Size = New System.Drawing.Size(23, 23)
        Me.tsbStopReading.Text = "S"
        Me.tsbStopReading.ToolTipText = "Stop reading"
        Me.tsbStopReading.Visible = False
        '
        'tsbSetupSpeech
        '
        Me.tsbSetupSpeech.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetupSpeech.Image = CType(resources.GetObject("tsbSetupSpeech.Image"), System.Drawing.Image)
        Me.tsbSetupSpeech.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetupSpeech.Name = "tsbSetupSpeech"
        Me.tsbSetupSpeech.Size = New System.Drawing.Size(23, 23)
        Me.tsbSetupSpeech.Text = "S"
        Me.tsbSetupSpeech.ToolTipText = "Speech engine settings"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 26)
        '
        'tsmHighlight
        '
        Me.tsmHighlight.BackColor = System.Drawing.Color.Transparent
        Me.tsmHighlight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsmHighlight.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator13, Me.ClearSelectedHighlightToolStripMenuItem1})
        Me.tsmHighlight.Image = CType(resources.GetObject("tsmHighlight.Image"), System.Drawing.Image)
        Me.tsmHighlight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmHighlight.Name = "tsmHighlight"
        Me.tsmHighlight.Size = New System.Drawing.Size(29, 23)
        Me.tsmHighlight.Text = "ToolStripDropDownButton1"
        Me.tsmHighlight.ToolTipText = "Highlight Text"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(217, 6)
        '
        'ClearSelectedHighlightToolStripMenuItem1
        '
        Me.ClearSelectedHighlightToolStripMenuItem1.Name = "ClearSelectedHighlightToolStripMenuItem1"
        Me.ClearSelectedHighlightToolStripMenuItem1.Size = New System.Drawing.Size(220, 24)
        Me.ClearSelectedHighlightToolStripMenuItem1.Text = "Clear selected highlight"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 26)
        '
        'tsbLeftAlign
        '
        Me.tsbLeftAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbLeftAlign.Image = CType(resources.GetObject("tsbLeftAlign.Image"), System.Drawing.Image)
        Me.tsbLeftAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLeftAlign.Name = "tsbLeftAlign"
        Me.tsbLeftAlign.Size = New System.Drawing.Size(23, 23)
        Me.tsbLeftAlign.Text = "L"
        Me.tsbLeftAlign.ToolTipText = "Align Left"
        '
        'tsbAlignCentre
        '
        Me.tsbAlignCentre.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAlignCentre.Image = CType(resources.GetObject("tsbAlignCentre.Image"), System.Drawing.Image)
        Me.tsbAlignCentre.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAlignCentre.Name = "tsbAlignCentre"
        Me.tsbAlignCentre.Size = New System.Drawing.Size(23, 23)
        Me.tsbAlignCentre.Text = "C"
        Me.tsbAlignCentre.ToolTipText = "Align Centre"
        '
        'tsbAlignRight
        '
        Me.tsbAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAlignRight.Image = CType(resources.GetObject("tsbAlignRight.Image"), System.Drawing.Image)
        Me.tsbAlignRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAlignRight.Name = "tsbAlignRight"
        Me.tsbAlignRight.Size = New System.Drawing.Size(23, 23)
        Me.tsbAlignRight.Text = "R"
        Me.tsbAlignRight.ToolTipText = "Align Right"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(6, 26)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssStatus, Me.tssChaptername, Me.tssSceneWordCount, Me.tssToday, Me.tssPrintStatus, Me.tssSpeed, Me.tssFilename})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 601)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(916, 28)
        Me.StatusStrip1.TabIndex = 0
        '
        'tssStatus
        '
        Me.tssStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tssStatus.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tssStatus.Name = "tssStatus"
        Me.tssStatus.Size = New System.Drawing.Size(21, 23)
        Me.tssStatus.Text = "  "
        '
        'tssChaptername
        '
        Me.tssChaptername.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tssChaptername.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tssChaptername.Name = "tssChaptername"
        Me.tssChaptername.Size = New System.Drawing.Size(21, 23)
        Me.tssChaptername.Text = "  "
        '
        'tssSceneWordCount
        '
        Me.tssSceneWordCount.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tssSceneWordCount.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tssSceneWordCount.Name = "tssSceneWordCount"
        Me.tssSceneWordCount.Size = New System.Drawing.Size(21, 23)
        Me.tssSceneWordCount.Text = "  "
        '
        'tssToday
        '
        Me.tssToday.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tssToday.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tssToday.Name = "tssToday"
        Me.tssToday.Size = New System.Drawing.Size(25, 23)
        Me.tssToday.Text = "   "
        '
        'tssPrintStatus
        '
        Me.tssPrintStatus.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tssPrintStatus.Name = "tssPrintStatus"
        Me.tssPrintStatus.Size = New System.Drawing.Size(21, 23)
        Me.tssPrintStatus.Text = "   "
        '
        'tssSpeed
        '
        Me.tssSpeed.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tssSpeed.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tssSpeed.Name = "tssSpeed"
        Me.tssSpeed.Size = New System.Drawing.Size(25, 23)
        Me.tssSpeed.Text = "   "
        '
        'tssFilename
        '
        Me.tssFilename.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tssFilename.Name = "tssFilename"
        Me.tssFilename.Size = New System.Drawing.Size(767, 23)
        Me.tssFilename.Spring = True
        Me.tssFilename.Text = " "
        Me.tssFilename.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TableChapterSceneSelect
        '
        Me.TableChapterSceneSelect.AutoSize = True
        Me.TableChapterSceneSelect.ColumnCount = 5
        Me.TableChapterSceneSelect.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 58.82353!))
        Me.TableChapterSceneSelect.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.TableChapterSceneSelect.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.76471!))
        Me.TableChapterSceneSelect.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.TableChapterSceneSelect.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.41176!))
        Me.TableChapterSceneSelect.Controls.Add(Me.txtTitle, 0, 0)
        Me.TableChapterSceneSelect.Controls.Add(Me.Label1, 1, 0)
        Me.TableChapterSceneSelect.Controls.Add(Me.Label4, 3, 0)
        Me.TableChapterSceneSelect.Controls.Add(Me.cmbChapter, 2, 0)
        Me.TableChapterSceneSelect.Controls.Add(Me.cmbScene, 4, 0)
        Me.TableChapterSceneSelect.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableChapterSceneSelect.Location = New System.Drawing.Point(0, 528)
        Me.TableChapterSceneSelect.Margin = New System.Windows.Forms.Padding(0)
        Me.TableChapterSceneSelect.Name = "TableChapterSceneSelect"
        Me.TableChapterSceneSelect.RowCount = 1
        Me.TableChapterSceneSelect.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableChapterSceneSelect.Size = New System.Drawing.Size(916, 31)
        Me.TableChapterSceneSelect.TabIndex = 100
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label1.Location = New System.Drawing.Point(487, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3)
        Me.Label1.Size = New System.Drawing.Size(40, 31)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Ch:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label4.Location = New System.Drawing.Point(629, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(3)
        Me.Label4.Size = New System.Drawing.Size(40, 31)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Sc:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbChapter
        '
        Me.cmbChapter.AccessibleName = "Select Chapter"
        Me.cmbChapter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbChapter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChapter.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmbChapter.FormattingEnabled = True
        Me.cmbChapter.Location = New System.Drawing.Point(533, 3)
        Me.cmbChapter.Name = "cmbChapter"
        Me.cmbChapter.Size = New System.Drawing.Size(90, 25)
        Me.cmbChapter.TabIndex = 3
        Me.cmbChapter.TabStop = False
        '
        'cmbScene
        '
        Me.cmbScene.AccessibleName = "Select Scene"
        Me.cmbScene.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbScene.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScene.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmbScene.FormattingEnabled = True
        Me.cmbScene.Location = New System.Drawing.Point(675, 3)
        Me.cmbScene.Name = "cmbScene"
        Me.cmbScene.Size = New System.Drawing.Size(238, 25)
        Me.cmbScene.TabIndex = 4
        Me.cmbScene.TabStop = False
        '
        'cmbField0
        '
        Me.cmbField0.BackColor = System.Drawing.SystemColors.Window
        Me.cmbField0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbField0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbField0.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbField0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbField0.Location = New System.Drawing.Point(151, 34)
        Me.cmbField0.Name = "cmbField0"
        Me.cmbField0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbField0.Size = New System.Drawing.Size(79, 23)
        Me.cmbField0.TabIndex = 8
        Me.cmbField0.Tag = "1"
        '
        'lblField2
        '
        Me.lblField2.BackColor = System.Drawing.Color.Transparent
        Me.lblField2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblField2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblField2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblField2.Location = New System.Drawing.Point(24, 105)
        Me.lblField2.Name = "lblField2"
        Me.lblField2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblField2.Size = New System.Drawing.Size(115, 23)
        Me.lblField2.TabIndex = 11
        Me.lblField2.Text = "Field"
        Me.lblField2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblField3
        '
        Me.lblField3.BackColor = System.Drawing.Color.Transparent
        Me.lblField3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblField3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblField3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblField3.Location = New System.Drawing.Point(24, 139)
        Me.lblField3.Name = "lblField3"
        Me.lblField3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblField3.Size = New System.Drawing.Size(115, 23)
        Me.lblField3.TabIndex = 13
        Me.lblField3.Text = "Field"
        Me.lblField3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbStatus
        '
        Me.cmbStatus.BackColor = System.Drawing.SystemColors.Window
        Me.cmbStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmbStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbStatus.Location = New System.Drawing.Point(119, 62)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbStatus.Size = New System.Drawing.Size(115, 25)
        Me.cmbStatus.TabIndex = 18
        '
        'cmbField1
        '
        Me.cmbField1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbField1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbField1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbField1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbField1.Location = New System.Drawing.Point(151, 68)
        Me.cmbField1.Name = "cmbField1"
        Me.cmbField1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbField1.Size = New System.Drawing.Size(79, 23)
        Me.cmbField1.TabIndex = 10
        Me.cmbField1.Tag = "3"
        '
        'lblField0
        '
        Me.lblField0.BackColor = System.Drawing.Color.Transparent
        Me.lblField0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblField0.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblField0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblField0.Location = New System.Drawing.Point(24, 37)
        Me.lblField0.Name = "lblField0"
        Me.lblField0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblField0.Size = New System.Drawing.Size(115, 23)
        Me.lblField0.TabIndex = 7
        Me.lblField0.Text = "Field"
        Me.lblField0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbField3
        '
        Me.cmbField3.BackColor = System.Drawing.SystemColors.Window
        Me.cmbField3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbField3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbField3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbField3.Location = New System.Drawing.Point(151, 136)
        Me.cmbField3.Name = "cmbField3"
        Me.cmbField3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbField3.Size = New System.Drawing.Size(79, 23)
        Me.cmbField3.TabIndex = 14
        Me.cmbField3.Tag = "4"
        '
        'lblField1
        '
        Me.lblField1.BackColor = System.Drawing.Color.Transparent
        Me.lblField1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblField1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblField1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblField1.Location = New System.Drawing.Point(24, 71)
        Me.lblField1.Name = "lblField1"
        Me.lblField1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblField1.Size = New System.Drawing.Size(115, 23)
        Me.lblField1.TabIndex = 9
        Me.lblField1.Text = "Field"
        Me.lblField1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbField2
        '
        Me.cmbField2.BackColor = System.Drawing.SystemColors.Window
        Me.cmbField2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbField2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbField2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbField2.Location = New System.Drawing.Point(151, 102)
        Me.cmbField2.Name = "cmbField2"
        Me.cmbField2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbField2.Size = New System.Drawing.Size(79, 23)
        Me.cmbField2.TabIndex = 12
        Me.cmbField2.Tag = "2"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.lblGoal, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtOutcome, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtConflict, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtGoal, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lblConflict, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblOutcome, 0, 2)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(6, 108)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.34!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(890, 97)
        Me.TableLayoutPanel3.TabIndex = 85
        '
        'txtOutcome
        '
        Me.txtOutcome.AcceptsReturn = True
        Me.txtOutcome.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutcome.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOutcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOutcome.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutcome.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutcome.Location = New System.Drawing.Point(120, 67)
        Me.txtOutcome.MaxLength = 0
        Me.txtOutcome.Name = "txtOutcome"
        Me.txtOutcome.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutcome.Size = New System.Drawing.Size(767, 23)
        Me.txtOutcome.TabIndex = 21
        Me.txtOutcome.Text = "This is a test"
        '
        'txtConflict
        '
        Me.txtConflict.AcceptsReturn = True
        Me.txtConflict.BackColor = System.Drawing.SystemColors.Window
        Me.txtConflict.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtConflict.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtConflict.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConflict.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConflict.Location = New System.Drawing.Point(120, 34)
        Me.txtConflict.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.txtConflict.MaxLength = 0
        Me.txtConflict.Name = "txtConflict"
        Me.txtConflict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtConflict.Size = New System.Drawing.Size(767, 23)
        Me.txtConflict.TabIndex = 20
        Me.txtConflict.Text = "This is a test"
        '
        'txtGoal
        '
        Me.txtGoal.AcceptsReturn = True
        Me.txtGoal.BackColor = System.Drawing.SystemColors.Window
        Me.txtGoal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGoal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtGoal.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGoal.Location = New System.Drawing.Point(120, 2)
        Me.txtGoal.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.txtGoal.MaxLength = 0
        Me.txtGoal.Name = "txtGoal"
        Me.txtGoal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGoal.Size = New System.Drawing.Size(767, 23)
        Me.txtGoal.TabIndex = 19
        Me.txtGoal.Text = "This is a test"
        '
        'fraDHM
        '
        Me.fraDHM.BackColor = System.Drawing.Color.Transparent
        Me.fraDHM.Controls.Add(Me.cmdSwitchDateMode1)
        Me.fraDHM.Controls.Add(Me.cmbHour)
        Me.fraDHM.Controls.Add(Me.txtDay)
        Me.fraDHM.Controls.Add(Me.cmbMinute)
        Me.fraDHM.Controls.Add(Me._Label7_0)
        Me.fraDHM.Controls.Add(Me._Label7_1)
        Me.fraDHM.Controls.Add(Me._Label7_2)
        Me.fraDHM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDHM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDHM.Location = New System.Drawing.Point(12, 35)
        Me.fraDHM.Name = "fraDHM"
        Me.fraDHM.Padding = New System.Windows.Forms.Padding(0)
        Me.fraDHM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDHM.Size = New System.Drawing.Size(335, 65)
        Me.fraDHM.TabIndex = 20
        Me.fraDHM.TabStop = False
        Me.fraDHM.Text = "Day/Hour/Minute scene begins"
        '
        'cmbHour
        '
        Me.cmbHour.AccessibleName = "Hour scene begins"
        Me.cmbHour.BackColor = System.Drawing.SystemColors.Window
        Me.cmbHour.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbHour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHour.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbHour.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbHour.Location = New System.Drawing.Point(109, 26)
        Me.cmbHour.Name = "cmbHour"
        Me.cmbHour.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbHour.Size = New System.Drawing.Size(59, 23)
        Me.cmbHour.TabIndex = 10
        '
        'txtDay
        '
        Me.txtDay.AcceptsReturn = True
        Me.txtDay.AccessibleName = "Day scene begins"
        Me.txtDay.BackColor = System.Drawing.SystemColors.Window
        Me.txtDay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDay.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDay.Location = New System.Drawing.Point(36, 27)
        Me.txtDay.MaxLength = 0
        Me.txtDay.Name = "txtDay"
        Me.txtDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDay.Size = New System.Drawing.Size(32, 23)
        Me.txtDay.TabIndex = 9
        Me.txtDay.Text = "0"
        Me.txtDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmbMinute
        '
        Me.cmbMinute.AccessibleName = "Minute scene begins"
        Me.cmbMinute.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMinute.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMinute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMinute.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMinute.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMinute.Location = New System.Drawing.Point(206, 26)
        Me.cmbMinute.Name = "cmbMinute"
        Me.cmbMinute.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMinute.Size = New System.Drawing.Size(59, 23)
        Me.cmbMinute.TabIndex = 11
        '
        '_Label7_0
        '
        Me._Label7_0.AutoSize = True
        Me._Label7_0.BackColor = System.Drawing.Color.Transparent
        Me._Label7_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label7_0.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label7_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label7_0.Location = New System.Drawing.Point(12, 31)
        Me._Label7_0.Name = "_Label7_0"
        Me._Label7_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label7_0.Size = New System.Drawing.Size(15, 15)
        Me._Label7_0.TabIndex = 21
        Me._Label7_0.Text = "D"
        Me._Label7_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label7_1
        '
        Me._Label7_1.AutoSize = True
        Me._Label7_1.BackColor = System.Drawing.Color.Transparent
        Me._Label7_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label7_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label7_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label7_1.Location = New System.Drawing.Point(84, 29)
        Me._Label7_1.Name = "_Label7_1"
        Me._Label7_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label7_1.Size = New System.Drawing.Size(16, 15)
        Me._Label7_1.TabIndex = 31
        Me._Label7_1.Text = "H"
        Me._Label7_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label7_2
        '
        Me._Label7_2.AutoSize = True
        Me._Label7_2.BackColor = System.Drawing.Color.Transparent
        Me._Label7_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label7_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label7_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label7_2.Location = New System.Drawing.Point(181, 32)
        Me._Label7_2.Name = "_Label7_2"
        Me._Label7_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label7_2.Size = New System.Drawing.Size(18, 15)
        Me._Label7_2.TabIndex = 30
        Me._Label7_2.Text = "M"
        Me._Label7_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraLasts
        '
        Me.fraLasts.BackColor = System.Drawing.Color.Transparent
        Me.fraLasts.Controls.Add(Me.cmbLastsHours)
        Me.fraLasts.Controls.Add(Me.txtLastsDays)
        Me.fraLasts.Controls.Add(Me.cmbLastsMinutes)
        Me.fraLasts.Controls.Add(Me._Label7_5)
        Me.fraLasts.Controls.Add(Me._Label7_4)
        Me.fraLasts.Controls.Add(Me._Label7_3)
        Me.fraLasts.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLasts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLasts.Location = New System.Drawing.Point(12, 117)
        Me.fraLasts.Name = "fraLasts"
        Me.fraLasts.Padding = New System.Windows.Forms.Padding(0)
        Me.fraLasts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraLasts.Size = New System.Drawing.Size(275, 63)
        Me.fraLasts.TabIndex = 19
        Me.fraLasts.TabStop = False
        Me.fraLasts.Text = "Amount of time scene lasts"
        '
        'cmbLastsHours
        '
        Me.cmbLastsHours.AccessibleName = "Hours scene lasts"
        Me.cmbLastsHours.BackColor = System.Drawing.SystemColors.Window
        Me.cmbLastsHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbLastsHours.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLastsHours.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLastsHours.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLastsHours.Location = New System.Drawing.Point(112, 26)
        Me.cmbLastsHours.Name = "cmbLastsHours"
        Me.cmbLastsHours.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbLastsHours.Size = New System.Drawing.Size(59, 23)
        Me.cmbLastsHours.TabIndex = 17
        '
        'txtLastsDays
        '
        Me.txtLastsDays.AcceptsReturn = True
        Me.txtLastsDays.AccessibleName = "Days scene lasts"
        Me.txtLastsDays.BackColor = System.Drawing.SystemColors.Window
        Me.txtLastsDays.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLastsDays.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastsDays.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLastsDays.Location = New System.Drawing.Point(39, 27)
        Me.txtLastsDays.MaxLength = 0
        Me.txtLastsDays.Name = "txtLastsDays"
        Me.txtLastsDays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLastsDays.Size = New System.Drawing.Size(32, 23)
        Me.txtLastsDays.TabIndex = 16
        Me.txtLastsDays.Text = "0"
        Me.txtLastsDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmbLastsMinutes
        '
        Me.cmbLastsMinutes.AccessibleName = "Minutes scene lasts"
        Me.cmbLastsMinutes.BackColor = System.Drawing.SystemColors.Window
        Me.cmbLastsMinutes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbLastsMinutes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLastsMinutes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLastsMinutes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLastsMinutes.Location = New System.Drawing.Point(209, 26)
        Me.cmbLastsMinutes.Name = "cmbLastsMinutes"
        Me.cmbLastsMinutes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbLastsMinutes.Size = New System.Drawing.Size(59, 23)
        Me.cmbLastsMinutes.TabIndex = 18
        '
        '_Label7_5
        '
        Me._Label7_5.BackColor = System.Drawing.Color.Transparent
        Me._Label7_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label7_5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label7_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label7_5.Location = New System.Drawing.Point(10, 31)
        Me._Label7_5.Name = "_Label7_5"
        Me._Label7_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label7_5.Size = New System.Drawing.Size(23, 23)
        Me._Label7_5.TabIndex = 25
        Me._Label7_5.Text = "D"
        Me._Label7_5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label7_4
        '
        Me._Label7_4.BackColor = System.Drawing.Color.Transparent
        Me._Label7_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label7_4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label7_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label7_4.Location = New System.Drawing.Point(83, 29)
        Me._Label7_4.Name = "_Label7_4"
        Me._Label7_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label7_4.Size = New System.Drawing.Size(23, 20)
        Me._Label7_4.TabIndex = 24
        Me._Label7_4.Text = "H"
        Me._Label7_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label7_3
        '
        Me._Label7_3.BackColor = System.Drawing.Color.Transparent
        Me._Label7_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label7_3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label7_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label7_3.Location = New System.Drawing.Point(180, 29)
        Me._Label7_3.Name = "_Label7_3"
        Me._Label7_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label7_3.Size = New System.Drawing.Size(23, 23)
        Me._Label7_3.TabIndex = 23
        Me._Label7_3.Text = "M"
        Me._Label7_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.ListCharAll, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.ListCharUsed, 0, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(8, 8)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.Padding = New System.Windows.Forms.Padding(3)
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(878, 230)
        Me.TableLayoutPanel4.TabIndex = 33
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 40)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "Viewpoint:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.AutoSize = True
        Me.Panel2.Controls.Add(Me.TableLayoutPanel6)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 559)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel2.Size = New System.Drawing.Size(916, 42)
        Me.Panel2.TabIndex = 75
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.AutoSize = True
        Me.TableLayoutPanel6.ColumnCount = 5
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.Controls.Add(Me.cmdPrev, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdSaveAndExit, 4, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdNext, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdSave, 3, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.lblUnusedIndicator, 2, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel6.MinimumSize = New System.Drawing.Size(0, 34)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(910, 36)
        Me.TableLayoutPanel6.TabIndex = 26
        '
        'lblUnusedIndicator
        '
        Me.lblUnusedIndicator.AutoSize = True
        Me.lblUnusedIndicator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnusedIndicator.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnusedIndicator.Location = New System.Drawing.Point(167, 0)
        Me.lblUnusedIndicator.Name = "lblUnusedIndicator"
        Me.lblUnusedIndicator.Size = New System.Drawing.Size(536, 36)
        Me.lblUnusedIndicator.TabIndex = 26
        Me.lblUnusedIndicator.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabContent)
        Me.TabControl2.Controls.Add(Me.TabDetails)
        Me.TabControl2.Controls.Add(Me.TabCharacters)
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabItems)
        Me.TabControl2.Controls.Add(Me.TabNotes)
        Me.TabControl2.Controls.Add(Me.tabImage)
        Me.TabControl2.Controls.Add(Me.tabGoals)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.tabTime)
        Me.TabControl2.Controls.Add(Me.tabRatings)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.TabControl2.ImageList = Me.ImageList1
        Me.TabControl2.Location = New System.Drawing.Point(3, 3)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(910, 486)
        Me.TabControl2.TabIndex = 34
        Me.TabControl2.TabStop = False
        '
        'TabContent
        '
        Me.TabContent.Controls.Add(Me.PanelMainTextPadding)
        Me.TabContent.Controls.Add(Me.ToolStripFontbar)
        Me.TabContent.Location = New System.Drawing.Point(4, 26)
        Me.TabContent.Name = "TabContent"
        Me.TabContent.Padding = New System.Windows.Forms.Padding(3)
        Me.TabContent.Size = New System.Drawing.Size(902, 456)
        Me.TabContent.TabIndex = 0
        Me.TabContent.Text = "Content"
        Me.TabContent.UseVisualStyleBackColor = True
        '
        'PanelMainTextPadding
        '
        Me.PanelMainTextPadding.Controls.Add(Me.txtMain)
        Me.PanelMainTextPadding.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMainTextPadding.Location = New System.Drawing.Point(3, 29)
        Me.PanelMainTextPadding.Name = "PanelMainTextPadding"
        Me.PanelMainTextPadding.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelMainTextPadding.Size = New System.Drawing.Size(896, 424)
        Me.PanelMainTextPadding.TabIndex = 75
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.TableLayoutMainDetails)
        Me.TabDetails.Controls.Add(Me.GroupBox2)
        Me.TabDetails.Location = New System.Drawing.Point(4, 26)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDetails.Size = New System.Drawing.Size(902, 456)
        Me.TabDetails.TabIndex = 2
        Me.TabDetails.Text = "Details"
        Me.TabDetails.UseVisualStyleBackColor = True
        '
        'TableLayoutMainDetails
        '
        Me.TableLayoutMainDetails.ColumnCount = 4
        Me.TableLayoutMainDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.9373!))
        Me.TableLayoutMainDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.86382!))
        Me.TableLayoutMainDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.0261!))
        Me.TableLayoutMainDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.17277!))
        Me.TableLayoutMainDetails.Controls.Add(Me.txtDesc, 1, 2)
        Me.TableLayoutMainDetails.Controls.Add(Me.Label8, 0, 2)
        Me.TableLayoutMainDetails.Controls.Add(Me.cmdAddChar, 3, 0)
        Me.TableLayoutMainDetails.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutMainDetails.Controls.Add(Me.cmdEditChar, 2, 0)
        Me.TableLayoutMainDetails.Controls.Add(Me.cmbViewpoint, 1, 0)
        Me.TableLayoutMainDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutMainDetails.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutMainDetails.Name = "TableLayoutMainDetails"
        Me.TableLayoutMainDetails.RowCount = 3
        Me.TableLayoutMainDetails.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutMainDetails.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutMainDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutMainDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutMainDetails.Size = New System.Drawing.Size(896, 347)
        Me.TableLayoutMainDetails.TabIndex = 52
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label8.Location = New System.Drawing.Point(3, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label8.Size = New System.Drawing.Size(127, 307)
        Me.Label8.TabIndex = 55
        Me.Label8.Text = "Description:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblStatus)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.cmbStatus)
        Me.GroupBox2.Controls.Add(Me.txtTags)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.Location = New System.Drawing.Point(3, 350)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(896, 103)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(45, 63)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(59, 23)
        Me.lblStatus.TabIndex = 17
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(36, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(68, 23)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "Tags:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabCharacters
        '
        Me.TabCharacters.Controls.Add(Me.TableLayoutPanel5)
        Me.TabCharacters.Controls.Add(Me.Label7)
        Me.TabCharacters.Controls.Add(Me.Label6)
        Me.TabCharacters.Controls.Add(Me.lblViewpointChar)
        Me.TabCharacters.Controls.Add(Me.lblFullName)
        Me.TabCharacters.Controls.Add(Me.lblSelectedCharID)
        Me.TabCharacters.Controls.Add(Me.TableLayoutPanel4)
        Me.TabCharacters.Location = New System.Drawing.Point(4, 26)
        Me.TabCharacters.Name = "TabCharacters"
        Me.TabCharacters.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCharacters.Size = New System.Drawing.Size(902, 456)
        Me.TabCharacters.TabIndex = 1
        Me.TabCharacters.Text = "Characters"
        Me.TabCharacters.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.txtCharNotes, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txtCharDesc, 0, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(8, 275)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(878, 158)
        Me.TableLayoutPanel5.TabIndex = 62
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.Location = New System.Drawing.Point(405, 246)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 28)
        Me.Label7.TabIndex = 61
        Me.Label7.Text = "Full name:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.Location = New System.Drawing.Point(10, 246)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 23)
        Me.Label6.TabIndex = 61
        Me.Label6.Text = "Short name:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblViewpointChar
        '
        Me.lblViewpointChar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblViewpointChar.Location = New System.Drawing.Point(130, 246)
        Me.lblViewpointChar.Name = "lblViewpointChar"
        Me.lblViewpointChar.Size = New System.Drawing.Size(164, 23)
        Me.lblViewpointChar.TabIndex = 59
        Me.lblViewpointChar.Text = "-"
        '
        'lblFullName
        '
        Me.lblFullName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFullName.Location = New System.Drawing.Point(506, 246)
        Me.lblFullName.Name = "lblFullName"
        Me.lblFullName.Size = New System.Drawing.Size(303, 23)
        Me.lblFullName.TabIndex = 58
        Me.lblFullName.Text = "-"
        '
        'lblSelectedCharID
        '
        Me.lblSelectedCharID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSelectedCharID.AutoSize = True
        Me.lblSelectedCharID.BackColor = System.Drawing.Color.White
        Me.lblSelectedCharID.Location = New System.Drawing.Point(321, 246)
        Me.lblSelectedCharID.Name = "lblSelectedCharID"
        Me.lblSelectedCharID.Size = New System.Drawing.Size(15, 19)
        Me.lblSelectedCharID.TabIndex = 58
        Me.lblSelectedCharID.Text = "-"
        Me.lblSelectedCharID.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel7)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(902, 456)
        Me.TabPage1.TabIndex = 5
        Me.TabPage1.Text = "Locations"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.ListLocAll, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.ListLocUsed, 0, 0)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(896, 450)
        Me.TableLayoutPanel7.TabIndex = 0
        '
        'TabItems
        '
        Me.TabItems.Controls.Add(Me.TableLayoutPanel9)
        Me.TabItems.Location = New System.Drawing.Point(4, 26)
        Me.TabItems.Name = "TabItems"
        Me.TabItems.Padding = New System.Windows.Forms.Padding(3)
        Me.TabItems.Size = New System.Drawing.Size(902, 456)
        Me.TabItems.TabIndex = 6
        Me.TabItems.Text = "Items"
        Me.TabItems.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 2
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.ListItemsAll, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.listItemsUsed, 0, 0)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 1
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(896, 450)
        Me.TableLayoutPanel9.TabIndex = 1
        '
        'TabNotes
        '
        Me.TabNotes.Controls.Add(Me.txtNotes)
        Me.TabNotes.Location = New System.Drawing.Point(4, 26)
        Me.TabNotes.Name = "TabNotes"
        Me.TabNotes.Padding = New System.Windows.Forms.Padding(3)
        Me.TabNotes.Size = New System.Drawing.Size(902, 456)
        Me.TabNotes.TabIndex = 4
        Me.TabNotes.Text = "Notes"
        Me.TabNotes.UseVisualStyleBackColor = True
        '
        'tabImage
        '
        Me.tabImage.Controls.Add(Me.Picture1)
        Me.tabImage.Controls.Add(Me.txtImageFile)
        Me.tabImage.Controls.Add(Me.cmdClear)
        Me.tabImage.Controls.Add(Me.cmdSelectImage)
        Me.tabImage.Controls.Add(Me.Image2)
        Me.tabImage.Controls.Add(Me.lblImageData)
        Me.tabImage.Location = New System.Drawing.Point(4, 26)
        Me.tabImage.Name = "tabImage"
        Me.tabImage.Size = New System.Drawing.Size(902, 456)
        Me.tabImage.TabIndex = 3
        Me.tabImage.Text = "Picture"
        Me.tabImage.UseVisualStyleBackColor = True
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(25, 71)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(62, 49)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 29
        Me.Picture1.TabStop = False
        Me.Picture1.Visible = False
        '
        'txtImageFile
        '
        Me.txtImageFile.AcceptsReturn = True
        Me.txtImageFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtImageFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtImageFile.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImageFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtImageFile.Location = New System.Drawing.Point(14, 39)
        Me.txtImageFile.MaxLength = 0
        Me.txtImageFile.Name = "txtImageFile"
        Me.txtImageFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtImageFile.Size = New System.Drawing.Size(145, 23)
        Me.txtImageFile.TabIndex = 28
        Me.txtImageFile.Visible = False
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(822, 51)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(67, 39)
        Me.cmdClear.TabIndex = 27
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'Image2
        '
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Location = New System.Drawing.Point(94, 71)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(65, 56)
        Me.Image2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image2.TabIndex = 31
        Me.Image2.TabStop = False
        '
        'lblImageData
        '
        Me.lblImageData.BackColor = System.Drawing.SystemColors.Control
        Me.lblImageData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblImageData.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblImageData.Location = New System.Drawing.Point(22, 14)
        Me.lblImageData.Name = "lblImageData"
        Me.lblImageData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblImageData.Size = New System.Drawing.Size(105, 22)
        Me.lblImageData.TabIndex = 30
        Me.lblImageData.Visible = False
        '
        'tabGoals
        '
        Me.tabGoals.Controls.Add(Me.TableLayoutPanel3)
        Me.tabGoals.Controls.Add(Me.GroupBox4)
        Me.tabGoals.Controls.Add(Me.GroupBox3)
        Me.tabGoals.Location = New System.Drawing.Point(4, 26)
        Me.tabGoals.Name = "tabGoals"
        Me.tabGoals.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGoals.Size = New System.Drawing.Size(902, 456)
        Me.tabGoals.TabIndex = 7
        Me.tabGoals.Text = "Goals"
        Me.tabGoals.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optSubplot)
        Me.GroupBox4.Controls.Add(Me.optPlot)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 230)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(248, 68)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Importance"
        '
        'optSubplot
        '
        Me.optSubplot.AccessibleName = "Subplot"
        Me.optSubplot.AutoSize = True
        Me.optSubplot.Location = New System.Drawing.Point(111, 29)
        Me.optSubplot.Name = "optSubplot"
        Me.optSubplot.Size = New System.Drawing.Size(74, 23)
        Me.optSubplot.TabIndex = 5
        Me.optSubplot.Text = "Subplot"
        Me.optSubplot.UseVisualStyleBackColor = True
        '
        'optPlot
        '
        Me.optPlot.AccessibleName = "Plot"
        Me.optPlot.AutoSize = True
        Me.optPlot.Checked = True
        Me.optPlot.Location = New System.Drawing.Point(15, 29)
        Me.optPlot.Name = "optPlot"
        Me.optPlot.Size = New System.Drawing.Size(51, 23)
        Me.optPlot.TabIndex = 4
        Me.optPlot.TabStop = True
        Me.optPlot.Text = "Plot"
        Me.optPlot.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optReaction)
        Me.GroupBox3.Controls.Add(Me.optAction)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 20)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 68)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Type of scene"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(902, 456)
        Me.TabPage2.TabIndex = 8
        Me.TabPage2.Text = "Exporting"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.chkAppendToPrev)
        Me.Panel3.Controls.Add(Me.PanelExportCondAll)
        Me.Panel3.Controls.Add(Me.PanelSpecificExportOpts)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.optConditions)
        Me.Panel3.Controls.Add(Me.optAlways)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(896, 450)
        Me.Panel3.TabIndex = 0
        '
        'PanelExportCondAll
        '
        Me.PanelExportCondAll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelExportCondAll.Controls.Add(Me.Label3)
        Me.PanelExportCondAll.Location = New System.Drawing.Point(27, 95)
        Me.PanelExportCondAll.Name = "PanelExportCondAll"
        Me.PanelExportCondAll.Size = New System.Drawing.Size(190, 138)
        Me.PanelExportCondAll.TabIndex = 1
        Me.PanelExportCondAll.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 125)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "This scene will always be exported"
        '
        'PanelSpecificExportOpts
        '
        Me.PanelSpecificExportOpts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenHTML)
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenText)
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenRTFChapters)
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenRTF)
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenLatex)
        Me.PanelSpecificExportOpts.Location = New System.Drawing.Point(232, 95)
        Me.PanelSpecificExportOpts.Name = "PanelSpecificExportOpts"
        Me.PanelSpecificExportOpts.Size = New System.Drawing.Size(210, 169)
        Me.PanelSpecificExportOpts.TabIndex = 4
        Me.PanelSpecificExportOpts.Visible = False
        '
        'chkWhenHTML
        '
        Me.chkWhenHTML.AutoSize = True
        Me.chkWhenHTML.Location = New System.Drawing.Point(3, 3)
        Me.chkWhenHTML.Name = "chkWhenHTML"
        Me.chkWhenHTML.Size = New System.Drawing.Size(127, 23)
        Me.chkWhenHTML.TabIndex = 0
        Me.chkWhenHTML.Text = "Exporting HTML"
        Me.chkWhenHTML.UseVisualStyleBackColor = True
        '
        'chkWhenText
        '
        Me.chkWhenText.AutoSize = True
        Me.chkWhenText.Location = New System.Drawing.Point(3, 37)
        Me.chkWhenText.Name = "chkWhenText"
        Me.chkWhenText.Size = New System.Drawing.Size(114, 23)
        Me.chkWhenText.TabIndex = 0
        Me.chkWhenText.Text = "Exporting Text"
        Me.chkWhenText.UseVisualStyleBackColor = True
        '
        'chkWhenRTF
        '
        Me.chkWhenRTF.AutoSize = True
        Me.chkWhenRTF.Location = New System.Drawing.Point(3, 71)
        Me.chkWhenRTF.Name = "chkWhenRTF"
        Me.chkWhenRTF.Size = New System.Drawing.Size(111, 23)
        Me.chkWhenRTF.TabIndex = 0
        Me.chkWhenRTF.Text = "Exporting RTF"
        Me.chkWhenRTF.UseVisualStyleBackColor = True
        '
        'chkWhenLatex
        '
        Me.chkWhenLatex.AutoSize = True
        Me.chkWhenLatex.Location = New System.Drawing.Point(3, 136)
        Me.chkWhenLatex.Name = "chkWhenLatex"
        Me.chkWhenLatex.Size = New System.Drawing.Size(125, 23)
        Me.chkWhenLatex.TabIndex = 0
        Me.chkWhenLatex.Text = "Exporting LaTeX"
        Me.chkWhenLatex.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(234, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "When exporting, include this scene ..."
        '
        'optConditions
        '
        Me.optConditions.AutoSize = True
        Me.optConditions.Location = New System.Drawing.Point(223, 60)
        Me.optConditions.Name = "optConditions"
        Me.optConditions.Size = New System.Drawing.Size(106, 23)
        Me.optConditions.TabIndex = 2
        Me.optConditions.Text = "Only when ..."
        Me.optConditions.UseVisualStyleBackColor = True
        '
        'optAlways
        '
        Me.optAlways.AutoSize = True
        Me.optAlways.Checked = True
        Me.optAlways.Location = New System.Drawing.Point(18, 60)
        Me.optAlways.Name = "optAlways"
        Me.optAlways.Size = New System.Drawing.Size(69, 23)
        Me.optAlways.TabIndex = 1
        Me.optAlways.TabStop = True
        Me.optAlways.Text = "Always"
        Me.optAlways.UseVisualStyleBackColor = True
        '
        'tabTime
        '
        Me.tabTime.Controls.Add(Me.fraDHM)
        Me.tabTime.Controls.Add(Me.fraSpecificDateTime)
        Me.tabTime.Controls.Add(Me.fraLasts)
        Me.tabTime.Location = New System.Drawing.Point(4, 26)
        Me.tabTime.Name = "tabTime"
        Me.tabTime.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTime.Size = New System.Drawing.Size(902, 456)
        Me.tabTime.TabIndex = 9
        Me.tabTime.Text = "Time"
        Me.tabTime.UseVisualStyleBackColor = True
        '
        'fraSpecificDateTime
        '
        Me.fraSpecificDateTime.BackColor = System.Drawing.Color.Transparent
        Me.fraSpecificDateTime.Controls.Add(Me.Label11)
        Me.fraSpecificDateTime.Controls.Add(Me.Label10)
        Me.fraSpecificDateTime.Controls.Add(Me.cmdSwitchDateMode2)
        Me.fraSpecificDateTime.Controls.Add(Me.lblSpecificTime)
        Me.fraSpecificDateTime.Controls.Add(Me.lblSpecificDate)
        Me.fraSpecificDateTime.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSpecificDateTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSpecificDateTime.Location = New System.Drawing.Point(12, 203)
        Me.fraSpecificDateTime.Name = "fraSpecificDateTime"
        Me.fraSpecificDateTime.Padding = New System.Windows.Forms.Padding(0)
        Me.fraSpecificDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSpecificDateTime.Size = New System.Drawing.Size(335, 65)
        Me.fraSpecificDateTime.TabIndex = 26
        Me.fraSpecificDateTime.TabStop = False
        Me.fraSpecificDateTime.Text = "Specific Date/Time of scene"
        Me.fraSpecificDateTime.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(150, 29)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(37, 15)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "Time:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 15)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Date:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdSwitchDateMode2
        '
        Me.cmdSwitchDateMode2.AccessibleName = "Switch to day, hour, minute"
        Me.cmdSwitchDateMode2.Location = New System.Drawing.Point(288, 22)
        Me.cmdSwitchDateMode2.Name = "cmdSwitchDateMode2"
        Me.cmdSwitchDateMode2.Size = New System.Drawing.Size(39, 34)
        Me.cmdSwitchDateMode2.TabIndex = 15
        Me.cmdSwitchDateMode2.Text = "Sw"
        Me.cmdSwitchDateMode2.UseVisualStyleBackColor = True
        '
        'lblSpecificTime
        '
        Me.lblSpecificTime.AccessibleName = "Time of scene"
        Me.lblSpecificTime.BackColor = System.Drawing.SystemColors.Window
        Me.lblSpecificTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSpecificTime.Location = New System.Drawing.Point(199, 28)
        Me.lblSpecificTime.Name = "lblSpecificTime"
        Me.lblSpecificTime.Size = New System.Drawing.Size(74, 23)
        Me.lblSpecificTime.TabIndex = 14
        Me.lblSpecificTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSpecificDate
        '
        Me.lblSpecificDate.AccessibleName = "Date of scene"
        Me.lblSpecificDate.BackColor = System.Drawing.SystemColors.Window
        Me.lblSpecificDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSpecificDate.Location = New System.Drawing.Point(53, 28)
        Me.lblSpecificDate.Name = "lblSpecificDate"
        Me.lblSpecificDate.Size = New System.Drawing.Size(91, 23)
        Me.lblSpecificDate.TabIndex = 13
        Me.lblSpecificDate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tabRatings
        '
        Me.tabRatings.Controls.Add(Me.GroupBox1)
        Me.tabRatings.Location = New System.Drawing.Point(4, 26)
        Me.tabRatings.Name = "tabRatings"
        Me.tabRatings.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRatings.Size = New System.Drawing.Size(902, 456)
        Me.tabRatings.TabIndex = 10
        Me.tabRatings.Text = "Ratings"
        Me.tabRatings.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbField0)
        Me.GroupBox1.Controls.Add(Me.lblField2)
        Me.GroupBox1.Controls.Add(Me.cmbField2)
        Me.GroupBox1.Controls.Add(Me.lblField3)
        Me.GroupBox1.Controls.Add(Me.lblField1)
        Me.GroupBox1.Controls.Add(Me.cmbField1)
        Me.GroupBox1.Controls.Add(Me.cmbField3)
        Me.GroupBox1.Controls.Add(Me.lblField0)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(255, 182)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ratings"
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 521)
        Me.Splitter1.Margin = New System.Windows.Forms.Padding(0)
        Me.Splitter1.MinimumSize = New System.Drawing.Size(0, 5)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(916, 7)
        Me.Splitter1.TabIndex = 76
        Me.Splitter1.TabStop = False
        '
        'TimerFillFontCombo
        '
        Me.TimerFillFontCombo.Interval = 1000
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.ListView1, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.ListView2, 0, 0)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 1
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(688, 437)
        Me.TableLayoutPanel8.TabIndex = 0
        '
        'TimerSpeed
        '
        Me.TimerSpeed.Enabled = True
        Me.TimerSpeed.Interval = 1000
        '
        'PanelTabs
        '
        Me.PanelTabs.Controls.Add(Me.TabControl2)
        Me.PanelTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelTabs.Location = New System.Drawing.Point(0, 29)
        Me.PanelTabs.Name = "PanelTabs"
        Me.PanelTabs.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelTabs.Size = New System.Drawing.Size(916, 492)
        Me.PanelTabs.TabIndex = 0
        '
        'frmEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(916, 629)
        Me.Controls.Add(Me.PanelTabs)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Controls.Add(Me.TableChapterSceneSelect)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 43)
        Me.MainMenuStrip = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(400, 278)
        Me.Name = "frmEditor"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Editor"
        Me.ctxListsRC.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ctxRC.ResumeLayout(False)
        Me.ToolStripFontbar.ResumeLayout(False)
        Me.ToolStripFontbar.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TableChapterSceneSelect.ResumeLayout(False)
        Me.TableChapterSceneSelect.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.fraDHM.ResumeLayout(False)
        Me.fraDHM.PerformLayout()
        Me.fraLasts.ResumeLayout(False)
        Me.fraLasts.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabContent.ResumeLayout(False)
        Me.TabContent.PerformLayout()
        Me.PanelMainTextPadding.ResumeLayout(False)
        Me.TabDetails.ResumeLayout(False)
        Me.TableLayoutMainDetails.ResumeLayout(False)
        Me.TableLayoutMainDetails.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabCharacters.ResumeLayout(False)
        Me.TabCharacters.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TabItems.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TabNotes.ResumeLayout(False)
        Me.tabImage.ResumeLayout(False)
        Me.tabImage.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGoals.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.PanelExportCondAll.ResumeLayout(False)
        Me.PanelSpecificExportOpts.ResumeLayout(False)
        Me.PanelSpecificExportOpts.PerformLayout()
        Me.tabTime.ResumeLayout(False)
        Me.fraSpecificDateTime.ResumeLayout(False)
        Me.fraSpecificDateTime.PerformLayout()
        Me.tabRatings.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.PanelTabs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
