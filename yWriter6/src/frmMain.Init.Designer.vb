Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It creates the controls that the other pieces of this class declare.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.TimerUpdate = New Timer(Me.components)
        Me.TimerFillCharlist = New Timer(Me.components)
        Me.ImageList2 = New ImageList(Me.components)
        Me.MainMenu1 = New MenuStrip()
        Me.StatusStrip1 = New StatusStrip()
        Me.ctxChapters = New ContextMenuStrip(Me.components)
        Me.ctxScenes = New ContextMenuStrip(Me.components)
        Me.ctxNotes = New ContextMenuStrip(Me.components)
        Me.ctxListsRC = New ContextMenuStrip(Me.components)
        Me.ctxAllListsRC = New ContextMenuStrip(Me.components)
        Me.ctxListProjectChar = New ContextMenuStrip(Me.components)
        Me.ctxListProjectLoc = New ContextMenuStrip(Me.components)
        Me.ctxListProjectItem = New ContextMenuStrip(Me.components)
        Me.TabControlMain = New TabControl()
        Me.TabChapterScenes = New TabPage()
        Me.TabProjectChar = New TabPage()
        Me.TabProjectLoc = New TabPage()
        Me.TabProjectItem = New TabPage()
        Me.tabProjectNotes = New TabPage()
        Me.TabControlScene = New TabControl()
        Me.tabSceneContent = New TabPage()
        Me.tabSceneDescription = New TabPage()
        Me.tabSceneCharacters = New TabPage()
        Me.tabSceneLocations = New TabPage()
        Me.tabSceneItems = New TabPage()
        Me.tabSceneGoals = New TabPage()
        Me.tabSceneNotes = New TabPage()
        Me.SplitContainer1 = New SplitContainer()
        Me.Panel1 = New Panel()
        Me.Panel2 = New Panel()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.TableLayoutPanel2 = New TableLayoutPanel()
        Me.TableLayoutPanel4 = New TableLayoutPanel()
        Me.TableLayoutGoals = New TableLayoutPanel()
        Me.TableLayoutNoteBar = New TableLayoutPanel()
        Me.Splitter1 = New Splitter()
        Me.Splitter2 = New Splitter()
        Me.Splitter3 = New Splitter()
        Me.Splitter4 = New Splitter()
        Me.Splitter5 = New Splitter()
        Me.Splitter6 = New Splitter()
        Me.ListChapters = New ListView()
        Me.ListScenes = New ListView()
        Me.ListCharUsed = New ListView()
        Me.ListCharAll = New ListView()
        Me.ListLocUsed = New ListView()
        Me.ListLocAll = New ListView()
        Me.ListItemsUsed = New ListView()
        Me.ListItemsAll = New ListView()
        Me.ListProjectCharacters = New ListView()
        Me.ListProjectLocations = New ListView()
        Me.ListProjectItems = New ListView()
        Me.ListNotes = New ListView()
        Me.cmbBooks = New ComboBox()
        Me.txtChapterDesc = New RichTextBox()
        Me.txtBody = New RichTextBox()
        Me.txtDesc = New RichTextBox()
        Me.txtSceneNotes = New RichTextBox()
        Me.txtNoteEditor = New RichTextBox()
        Me.txtSceneTitle = New TextBox()
        Me.txtGoal = New TextBox()
        Me.txtConflict = New TextBox()
        Me.txtOutcome = New TextBox()
        Me.txtCharDesc = New TextBox()
        Me.txtLocDesc = New TextBox()
        Me.txtItemDesc = New TextBox()
        Me.txtNoteTitle = New TextBox()
        Me.lblGoal = New Label()
        Me.lblConflict = New Label()
        Me.lblOutcome = New Label()
        Me.cmdSaveSceneDesc = New Button()
        Me.cmdSaveSceneNotes = New Button()
        Me.cmdSaveGoals = New Button()
        Me.cmdNewProjectNote = New Button()
        Me.cmdEditProjectNote = New Button()
        Me.cmdSaveProjectNote = New Button()
        Me.cmdDiscardProjectNote = New Button()
        Me.tssStatus = New ToolStripStatusLabel() With {.Name = "tssStatus", .Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
        Me.tssPrintProgress = New ToolStripStatusLabel() With {.Name = "tssPrintProgress"}
        Me.tssProgress = New ToolStripProgressBar() With {.Name = "tssProgress", .Visible = False}
        Me.tssWordcount = New ToolStripStatusLabel() With {.Name = "tssWordcount"}
        Me.tssBackupButton = New ToolStripSplitButton("Back Up Now") With {.Name = "tssBackupButton", .Visible = False}
        Me.tsbCollab = New ToolStripSplitButton("Collaboration") With {.Name = "tsbCollab", .Visible = False}
        Me.tssVersion = New ToolStripStatusLabel() With {.Name = "tssVersion"}
        '
        'Column headers
        '
        Me._ListChapters_ColumnHeader_1 = NewColumn("Chapter", 180)
        Me._ListChapters_ColumnHeader_2 = NewColumn("Words", 60)
        Me._ListChapters_ColumnHeader_3 = NewColumn("Scenes", 55)
        Me._ListChapters_ColumnHeader_4 = NewColumn("Total", 65)
        Me.colDesc = NewColumn("Description", 300)
        Me.colVP = NewColumn("Viewpoint", 100)
        Me.colWords = NewColumn("Words", 60)
        Me.colScene = NewColumn("Scene", 200)
        Me.colStatus = NewColumn("Status", 70)
        Me.colAR = NewColumn("A/R", 40)
        Me.colFilename = NewColumn("Filename", 100)
        Me.colLetters = NewColumn("Letters", 60)
        Me.colChar = NewColumn("Characters", 150)
        Me.colLocations = NewColumn("Locations", 150)
        Me.colItems = NewColumn("Items", 150)
        Me.colDateTime = NewColumn("Date/Time", 120)
        Me.colFiledate = NewColumn("Last Updated", 130)
        Me.ListChar0Col1 = NewColumn("Characters in Scene", 150)
        Me.ListChar0Col2 = NewColumn("Full Name", 150)
        Me.ListCharCol1 = NewColumn("All Characters", 150)
        Me.ListCharCol2 = NewColumn("Full Name", 150)
        Me.__ListLoc_0_ColumnHeader_1 = NewColumn("Locations in Scene", 250)
        Me.__ListLoc_1_ColumnHeader_1 = NewColumn("All Locations", 250)
        Me.__ListItems_0_ColumnHeader_1 = NewColumn("Items in Scene", 250)
        Me.__ListItems_1_ColumnHeader_1 = NewColumn("All Items", 250)
        Me._ListItems_ColumnHeader_1 = NewColumn("Character", 150)
        Me._ListItems_ColumnHeader_2 = NewColumn("Full Name", 150)
        Me.ColumnHeader1 = NewColumn("AKA", 100)
        Me.ColumnHeader2 = NewColumn("VP Scenes", 75)
        Me.ColumnHeader3 = NewColumn("Scenes", 60)
        Me.ColumnHeader4 = NewColumn("VP Words", 75)
        Me.ColumnHeader11 = NewColumn("Unused VP Scenes", 110)
        Me.ColumnHeader5 = NewColumn("Location", 150)
        Me.ColumnHeader9 = NewColumn("Description", 400)
        Me.ColumnHeader6 = NewColumn("Scenes", 60)
        Me.ColumnHeader7 = NewColumn("Item", 150)
        Me.ColumnHeader8 = NewColumn("Description", 400)
        Me.ColumnHeader10 = NewColumn("Scenes", 60)
        Me._ListNotes_ColumnHeader_1 = NewColumn("Note", 400)
        '
        'Project menu
        '
        Me.mnuProject = NewMenuItem("mnuProject", "&Project")
        Me.mnuNewProj = NewMenuItem("mnuNewProj", "New Empty Project")
        Me.mnuProjectGen = NewMenuItem("mnuProjectGen", "New Project Wizard")
        Me.mnuLoadProj = NewMenuItem("mnuLoadProj", "Open Project...")
        Me.mnuOpenRecent = NewMenuItem("mnuOpenRecent", "Recent Projects")
        Me.pbarcreatetext = NewSeparator("pbarcreatetext")
        Me.mnuSaveProj = NewMenuItem("mnuSaveProj", "Save Project")
        Me.mnuSaveAs = NewMenuItem("mnuSaveAs", "Save As...")
        Me.mnuCloseProject = NewMenuItem("mnuCloseProject", "Close Project")
        Me.pbart = NewSeparator("pbart")
        Me.mnuSettings = NewMenuItem("mnuSettings", "Project Settings...")
        Me.OpenProjectFolderToolStripMenuItem = NewMenuItem("OpenProjectFolderToolStripMenuItem", "Open Project Folder")
        Me.ApplyOutlineToolStripMenuItem = NewMenuItem("ApplyOutlineToolStripMenuItem", "Apply Outline...")
        Me.ToolStripSeparator40 = NewSeparator("ToolStripSeparator40")
        Me.Version6FilesToolStripMenuItem = NewMenuItem("Version6FilesToolStripMenuItem", "Version 6 Files")
        Me.CreateEmptyV6 = NewMenuItem("CreateEmptyV6", "New Empty .yw6 Project")
        Me.ImportWIPToV6 = NewMenuItem("ImportWIPToV6", "Import Work in Progress as .yw6 Project...")
        Me.SaveAsYw6ProjectToolStripMenuItem = NewMenuItem("SaveAsYw6ProjectToolStripMenuItem", "Save as .yw6 Project")
        Me.ToolStripSeparator30 = NewSeparator("ToolStripSeparator30")
        Me.WhatIsThisMenuForToolStripMenuItem = NewMenuItem("WhatIsThisMenuForToolStripMenuItem", "What Is This Menu For?")
        Me.pbarm = NewSeparator("pbarm")
        Me.ImportFileToolStripMenuItem = NewMenuItem("ImportFileToolStripMenuItem", "Import File")
        Me.mnuImportProject = NewMenuItem("mnuImportProject", "Work in Progress as New Project...")
        Me.mnuImportSceneFile = NewMenuItem("mnuImportSceneFile", "Outline File into Scenes...")
        Me.ScenesToolStripMenuItem = NewMenuItem("ScenesToolStripMenuItem", "Text or RTF Files as Scenes...")
        Me.ToolStripSeparator16 = NewSeparator("ToolStripSeparator16")
        Me.AppendYWriter5ProjectToolStripMenuItem = NewMenuItem("AppendYWriter5ProjectToolStripMenuItem", "Append Another Project...")
        Me.ToolStripSeparator8 = NewSeparator("ToolStripSeparator8")
        Me.mnuImportyWriter2 = NewMenuItem("mnuImportyWriter2", "Version 2 Project (.yw2)...")
        Me.mnuImportyWriter3 = NewMenuItem("mnuImportyWriter3", "Version 3 Project (.yw3)...")
        Me.mnuImportyWriter4 = NewMenuItem("mnuImportyWriter4", "Version 4 Project (.yw4)...")
        Me.ImportDataToolStripMenuItem = NewMenuItem("ImportDataToolStripMenuItem", "Import Data")
        Me.ImportCharactersToolStripMenuItem = NewMenuItem("ImportCharactersToolStripMenuItem", "Characters...")
        Me.ImportLocationsToolStripMenuItem = NewMenuItem("ImportLocationsToolStripMenuItem", "Locations...")
        Me.ImportItemsToolStripMenuItem = NewMenuItem("ImportItemsToolStripMenuItem", "Items...")
        Me.ToolStripSeparator9 = NewSeparator("ToolStripSeparator9")
        Me.mnuExportProj = NewMenuItem("mnuExportProj", "Export")
        Me.mnuExportToRTF = NewMenuItem("mnuExportToRTF", "To RTF...")
        Me.tsmExportRTFChapters = NewMenuItem("tsmExportRTFChapters", "To RTF, One File per Chapter")
        Me.mnuExportHTML = NewMenuItem("mnuExportHTML", "To HTML...")
        Me.mnuCombineFiles = NewMenuItem("mnuCombineFiles", "To Plain Text")
        Me.ToEbooktoChaptersToolStripMenuItem = NewMenuItem("ToEbooktoChaptersToolStripMenuItem", "To Ebook HTML, One File per Chapter")
        Me.mnubar33 = NewSeparator("mnubar33")
        Me.mnuExportNano = NewMenuItem("mnuExportNano", "NaNoWriMo Text")
        Me.mnuExportOutline = NewMenuItem("mnuExportOutline", "Outline")
        Me.mnuSaveSynopsis = NewMenuItem("mnuSaveSynopsis", "Synopsis...")
        Me.mnuExportDesc = NewMenuItem("mnuExportDesc", "Chapter Descriptions...")
        Me.mnuExportTimeline = NewMenuItem("mnuExportTimeline", "Character Timeline...")
        Me.ToolStripSeparator32 = NewSeparator("ToolStripSeparator32")
        Me.ProjectNotesToolStripMenuItem = NewMenuItem("ProjectNotesToolStripMenuItem", "Project Notes")
        Me.ToolStripSeparator29 = NewSeparator("ToolStripSeparator29")
        Me.EditCustomExportersToolStripMenuItem = NewMenuItem("EditCustomExportersToolStripMenuItem", "Edit Custom Exporters...")
        Me.mnuExportSelectedChapters = NewMenuItem("mnuExportSelectedChapters", "Export Selected Chapters")
        Me.ToRTFToolStripMenuItem = NewMenuItem("ToRTFToolStripMenuItem", "To RTF...")
        Me.ToYWriter5FormatToolStripMenuItem = NewMenuItem("ToYWriter5FormatToolStripMenuItem", "To Compact Project (.ywc5)")
        Me.ExportSelectedScenesToolStripMenuItem = NewMenuItem("ExportSelectedScenesToolStripMenuItem", "Export Selected Scenes (.ywc5)")
        Me.mnuExportData = NewMenuItem("mnuExportData", "Export Data")
        Me.tsmExportChar = NewMenuItem("tsmExportChar", "Characters")
        Me.tsmExportLocations = NewMenuItem("tsmExportLocations", "Locations")
        Me.tsmExportItems = NewMenuItem("tsmExportItems", "Items")
        Me.ToEbookToolStripMenuItem = NewMenuItem("ToEbookToolStripMenuItem", "Export to Ebook...")
        Me.tsbExportToLaTeX = NewMenuItem("tsbExportToLaTeX", "Export to LaTeX")
        Me.ToolStripSeparator14 = NewSeparator("ToolStripSeparator14")
        Me.mnuPrintProject = NewMenuItem("mnuPrintProject", "Print Project...")
        Me.ToolStripSeparator7 = NewSeparator("ToolStripSeparator7")
        Me.LoadPreviousProjectOnStartupToolStripMenuItem = NewMenuItem("LoadPreviousProjectOnStartupToolStripMenuItem", "Load Previous Project on Startup")
        Me.ToolStripSeparator13 = NewSeparator("ToolStripSeparator13")
        Me.mnuConfirmExit = NewMenuItem("mnuConfirmExit", "Exit")
        '
        'Chapters menu
        '
        Me.mnuChapters = NewMenuItem("mnuChapters", "&Chapters")
        Me.mnuChapterNew = NewMenuItem("mnuChapterNew", "New Chapter")
        Me.mnuChapterMultiNew = NewMenuItem("mnuChapterMultiNew", "Add Multiple Chapters...")
        Me.mnuEditChapter = NewMenuItem("mnuEditChapter", "Edit Chapter")
        Me.pbardash = NewSeparator("pbardash")
        Me.ToggleChapterOtherToolStripMenuItem = NewMenuItem("ToggleChapterOtherToolStripMenuItem", "Toggle Chapter Type (Chapter/Other)")
        Me.mnuMarkChaptersUnused = NewMenuItem("mnuMarkChaptersUnused", "Toggle Used/Unused")
        Me.mnuMarkEndBeginning = NewMenuItem("mnuMarkEndBeginning", "Mark as End of Beginning")
        Me.mnuMarkEndMiddle = NewMenuItem("mnuMarkEndMiddle", "Mark as End of Middle")
        Me.MarkAsStartOfMainMatterToolStripMenuItem = NewMenuItem("MarkAsStartOfMainMatterToolStripMenuItem", "Mark as Start of Main Matter")
        Me.mnuChapbar = NewSeparator("mnuChapbar")
        Me.mnuRenumber = NewMenuItem("mnuRenumber", "Renumber Chapters")
        Me.CombineSelectedChaptersToolStripMenuItem = NewMenuItem("CombineSelectedChaptersToolStripMenuItem", "Combine Selected Chapters")
        Me.ToolStripSeparator22 = NewSeparator("ToolStripSeparator22")
        Me.tsmCopyChapters = NewMenuItem("tsmCopyChapters", "Copy Selected Chapters to Clipboard")
        Me.tsmPasteChapters = NewMenuItem("tsmPasteChapters", "Paste Chapters from Clipboard")
        Me.ToolStripSeparator28 = NewSeparator("ToolStripSeparator28")
        Me.tsmExportSingleChapter = NewMenuItem("tsmExportSingleChapter", "Proofing")
        Me.ExportChapterToolStripMenuItem = NewMenuItem("ExportChapterToolStripMenuItem", "Export Chapter for Proofing...")
        Me.ImportChapterToolStripMenuItem = NewMenuItem("ImportChapterToolStripMenuItem", "Import Proofed Chapter(s)...")
        Me.ToolStripSeparator27 = NewSeparator("ToolStripSeparator27")
        Me.HelpToolStripMenuItem = NewMenuItem("HelpToolStripMenuItem", "Help")
        Me.tsmChapterReportsToolStripMenuItem = NewMenuItem("tsmChapterReportsToolStripMenuItem", "Reports")
        Me.mnuPrintSelectedChapters = NewMenuItem("mnuPrintSelectedChapters", "Selected Chapters")
        Me.mnuPrintChapterNotes = NewMenuItem("mnuPrintChapterNotes", "Chapter Notes")
        Me.SetupBooksAndPartsToolStripMenuItem = NewMenuItem("SetupBooksAndPartsToolStripMenuItem", "Set Up Books and Parts...")
        Me.ToolStripSeparator3 = NewSeparator("ToolStripSeparator3")
        Me.mnuRemoveChapter = NewMenuItem("mnuRemoveChapter", "Remove Selected Chapters")
        '
        'Scene menu
        '
        Me.mnuScene = NewMenuItem("mnuScene", "&Scene")
        Me.mnuAddScene = NewMenuItem("mnuAddScene", "Add Scene")
        Me.mnuAddMultiScenes = NewMenuItem("mnuAddMultiScenes", "Add Multiple Scenes...")
        Me.mnuEditScene = NewMenuItem("mnuEditScene", "Edit Scene")
        Me.pbarsc1 = NewSeparator("pbarsc1")
        Me.mnuSetStatus = NewMenuItem("mnuSetStatus", "Set Status")
        Me.mnuUsedUnused = NewMenuItem("mnuUsedUnused", "Toggle Used/Unused")
        Me.RenumberScenesToolStripMenuItem = NewMenuItem("RenumberScenesToolStripMenuItem", "Renumber Scenes")
        Me.CombineSelectedScenesToolStripMenuItem = NewMenuItem("CombineSelectedScenesToolStripMenuItem", "Combine Selected Scenes")
        Me.CopyFirstLineToSceneTitleSelectedScenesToolStripMenuItem = NewMenuItem("CopyFirstLineToSceneTitleSelectedScenesToolStripMenuItem", "Copy First Line to Scene Title")
        Me.SelectedScenesToolStripMenuItem = NewMenuItem("SelectedScenesToolStripMenuItem", "Selected Scenes")
        Me.SelectedChaptersToolStripMenuItem = NewMenuItem("SelectedChaptersToolStripMenuItem", "Scenes in Selected Chapters")
        Me.AllScenesToolStripMenuItem = NewMenuItem("AllScenesToolStripMenuItem", "All Scenes")
        Me.ToolStripSeparator33 = NewSeparator("ToolStripSeparator33")
        Me.mnuSetAllSceneFont = NewMenuItem("mnuSetAllSceneFont", "Set Font of All Scenes...")
        Me.RemoveFormattingFromAllScenesToolStripMenuItem = NewMenuItem("RemoveFormattingFromAllScenesToolStripMenuItem", "Remove Formatting from All Scenes")
        Me.ToolStripSeparator24 = NewSeparator("ToolStripSeparator24")
        Me.tsmSceneReportsToolStripMenuItem = NewMenuItem("tsmSceneReportsToolStripMenuItem", "Reports")
        Me.mnuPrintScene = NewMenuItem("mnuPrintScene", "Selected Scenes")
        Me.mnuPrintSceneCards = NewMenuItem("mnuPrintSceneCards", "Scene Index Cards...")
        Me.mnuPrintSceneNotes = NewMenuItem("mnuPrintSceneNotes", "Scene Titles and Notes")
        Me.PrintsScenesPerTagToolStripMenuItem = NewMenuItem("PrintsScenesPerTagToolStripMenuItem", "Scenes per Tag...")
        Me.PrintSceneListToolStripMenuItem = NewMenuItem("PrintSceneListToolStripMenuItem", "Scene List")
        Me.ToolStripSeparator4 = NewSeparator("ToolStripSeparator4")
        Me.DeleteDuplicateScenesToolStripMenuItem = NewMenuItem("DeleteDuplicateScenesToolStripMenuItem", "Delete Duplicate Scenes")
        Me.DeleteOrphanScenesToolStripMenuItem = NewMenuItem("DeleteOrphanScenesToolStripMenuItem", "Delete Orphan Scenes")
        Me.mnuRemoveScene = NewMenuItem("mnuRemoveScene", "Remove Selected Scenes")
        '
        'Characters, Locations and Items menus
        '
        Me.mnuChar = NewMenuItem("mnuChar", "C&haracters")
        Me.mnuEditChar = NewMenuItem("mnuEditChar", "Character List...")
        Me.AddNewCharToolStripMenuItem = NewMenuItem("AddNewCharToolStripMenuItem", "Add New Character...")
        Me.mnuAddCharToScene = NewMenuItem("mnuAddCharToScene", "Add Characters to Current Scene...")
        Me.ToolStripSeparator19 = NewSeparator("ToolStripSeparator19")
        Me.AutomaticallyAddCharactersToScenesToolStripMenuItem = NewMenuItem("AutomaticallyAddCharactersToScenesToolStripMenuItem", "Automatically Add Characters to Scenes")
        Me.mnuWordsPerCharacter = NewMenuItem("mnuWordsPerCharacter", "Viewpoint Words per Character")
        Me.mnuScenesPerCharacter = NewMenuItem("mnuScenesPerCharacter", "Viewpoint Scenes per Character")
        Me.tsmCharReportsToolStripMenuItem = NewMenuItem("tsmCharReportsToolStripMenuItem", "Reports")
        Me.mnuPrintChar = NewMenuItem("mnuPrintChar", "Character List")
        Me.PrintCharactersPerTagToolStripMenuItem = NewMenuItem("PrintCharactersPerTagToolStripMenuItem", "Characters per Tag...")
        Me.PrintScenesPerCharacterToolStripMenuItem = NewMenuItem("PrintScenesPerCharacterToolStripMenuItem", "Scenes per Character")
        Me.mnuLocations = NewMenuItem("mnuLocations", "&Locations")
        Me.mnuAddLocation = NewMenuItem("mnuAddLocation", "Location List...")
        Me.AddNewLocToolStripMenuItem = NewMenuItem("AddNewLocToolStripMenuItem", "Add New Location...")
        Me.mnuAddLocToCurrentScene = NewMenuItem("mnuAddLocToCurrentScene", "Add Locations to Current Scene...")
        Me.ToolStripSeparator20 = NewSeparator("ToolStripSeparator20")
        Me.AutomaticallyAddLocationsToScenesToolStripMenuItem = NewMenuItem("AutomaticallyAddLocationsToScenesToolStripMenuItem", "Automatically Add Locations to Scenes")
        Me.tsmLocReportsToolStripMenuItem = NewMenuItem("tsmLocReportsToolStripMenuItem", "Reports")
        Me.mnuPrintLocationList = NewMenuItem("mnuPrintLocationList", "Location List")
        Me.PrintLocationsPerTagToolStripMenuItem = NewMenuItem("PrintLocationsPerTagToolStripMenuItem", "Locations per Tag...")
        Me.PrintScenesPerLocationToolStripMenuItem = NewMenuItem("PrintScenesPerLocationToolStripMenuItem", "Scenes per Location")
        Me.mnuItems = NewMenuItem("mnuItems", "&Items")
        Me.mnuAddItem = NewMenuItem("mnuAddItem", "Item List...")
        Me.AddNewItemToolStripMenuItem = NewMenuItem("AddNewItemToolStripMenuItem", "Add New Item...")
        Me.mnuAddItemToCurrentScene = NewMenuItem("mnuAddItemToCurrentScene", "Add Items to Current Scene...")
        Me.ToolStripSeparator18 = NewSeparator("ToolStripSeparator18")
        Me.AutomaticallyAddItemsToScenesToolStripMenuItem = NewMenuItem("AutomaticallyAddItemsToScenesToolStripMenuItem", "Automatically Add Items to Scenes")
        Me.tsmItemReportsToolStripMenuItem = NewMenuItem("tsmItemReportsToolStripMenuItem", "Reports")
        Me.mnuPrintItemList = NewMenuItem("mnuPrintItemList", "Item List")
        Me.PrintItemsPerTagToolStripMenuItem = NewMenuItem("PrintItemsPerTagToolStripMenuItem", "Items per Tag...")
        Me.PrintScenesPerItemToolStripMenuItem = NewMenuItem("PrintScenesPerItemToolStripMenuItem", "Scenes per Item")
        '
        'Tools menu
        '
        Me.mnuTools = NewMenuItem("mnuTools", "&Tools")
        Me.mnuSceneList = NewMenuItem("mnuSceneList", "Scene List")
        Me.mnuStoryboard = NewMenuItem("mnuStoryboard", "Storyboard")
        Me.mnuSceneGrid = NewMenuItem("mnuSceneGrid", "Scene Grid")
        Me.mnuChart = NewMenuItem("mnuChart", "Tension Chart")
        Me.Pbarnone = NewSeparator("Pbarnone")
        Me.mnuWordTarget = NewMenuItem("mnuWordTarget", "Daily Word Target...")
        Me.tsmDailyLog = NewMenuItem("tsmDailyLog", "Daily Word Log")
        Me.mnuWordUsageCount = NewMenuItem("mnuWordUsageCount", "Word Usage Count")
        Me.ForceWordcountToolStripMenuItem = NewMenuItem("ForceWordcountToolStripMenuItem", "Recount Words")
        Me.ProjectVariablesToolStripMenuItem = NewMenuItem("ProjectVariablesToolStripMenuItem", "Project Variables...")
        Me.GlobalVariablesToolStripMenuItem = NewMenuItem("GlobalVariablesToolStripMenuItem", "Global Variables...")
        Me.ToolStripSeparator21 = NewSeparator("ToolStripSeparator21")
        Me.mnuBackupMenu = NewMenuItem("mnuBackupMenu", "Backups")
        Me.mnuBackupProject = NewMenuItem("mnuBackupProject", "Back Up Project Now")
        Me.mnuAutobackups = NewMenuItem("mnuAutobackups", "View Autobackups...")
        Me.RestoreAutobackupToolStripMenuItem = NewMenuItem("RestoreAutobackupToolStripMenuItem", "Restore Autobackup...")
        Me.mnuSaveToSingleFile = NewMenuItem("mnuSaveToSingleFile", "Save to Single File")
        Me.sep1 = NewSeparator("sep1")
        Me.DailyBackupToolStripMenuItem = NewMenuItem("DailyBackupToolStripMenuItem", "Daily Full Backup")
        Me.mnuSetupAutobackup = NewMenuItem("mnuSetupAutobackup", "Autobackup Settings...")
        Me.ConfigureAlternativeBackupFolderToolStripMenuItem = NewMenuItem("ConfigureAlternativeBackupFolderToolStripMenuItem", "Alternative Backup Folder...")
        Me.ToolStripSeparator38 = NewSeparator("ToolStripSeparator38")
        Me.ConfigureFTPSitesToolStripMenuItem = NewMenuItem("ConfigureFTPSitesToolStripMenuItem", "Configure FTP Sites...")
        Me.BackupToFTPToolStripMenuItem = NewMenuItem("BackupToFTPToolStripMenuItem", "Back Up to FTP Site")
        Me.ToolStripSeparator11 = NewSeparator("ToolStripSeparator11")
        Me.ConfigureSMTPServerToolStripMenuItem = NewMenuItem("ConfigureSMTPServerToolStripMenuItem", "Configure SMTP Server...")
        Me.ConfigureRecipientEmailToolStripMenuItem = NewMenuItem("ConfigureRecipientEmailToolStripMenuItem", "Backup E-mail Address...")
        Me.BackupToEmailToolStripMenuItem = NewMenuItem("BackupToEmailToolStripMenuItem", "Back Up to E-mail")
        Me.sepCollab = NewSeparator("sepCollab")
        Me.CollaborationToolStripMenuItem = NewMenuItem("CollaborationToolStripMenuItem", "Collaboration")
        Me.StartServerToolStripMenuItem = NewMenuItem("StartServerToolStripMenuItem", "Start Server")
        Me.StopServerToolStripMenuItem = NewMenuItem("StopServerToolStripMenuItem", "Stop Server")
        Me.ToolStripSeparator39 = NewSeparator("ToolStripSeparator39")
        Me.ConnectToServerToolStripMenuItem = NewMenuItem("ConnectToServerToolStripMenuItem", "Connect to Server")
        Me.RequestCopyOfProjectToolStripMenuItem = NewMenuItem("RequestCopyOfProjectToolStripMenuItem", "Request Copy of Project")
        Me.toolsbar = NewSeparator("toolsbar")
        Me.mnuUIFont = NewMenuItem("mnuUIFont", "Interface Font")
        Me.mnuUIFontSize = NewMenuItem("mnuUIFontSize", "Interface Font Size...")
        Me.mnuChooseLang = NewMenuItem("mnuChooseLang", "Language")
        Me.mnuLocalise = NewMenuItem("mnuLocalise", "Localisation")
        Me.CreateTemplatetxtFileToolStripMenuItem = NewMenuItem("CreateTemplatetxtFileToolStripMenuItem", "Create Template.txt File")
        Me.RewriteAllLanguageFilesToolStripMenuItem = NewMenuItem("RewriteAllLanguageFilesToolStripMenuItem", "Rewrite All Language Files")
        Me.ToolStripSeparator17 = NewSeparator("ToolStripSeparator17")
        Me.mnuDebugMenu = NewMenuItem("mnuDebugMenu", "Debug")
        Me.mnuCreateDebug = NewMenuItem("mnuCreateDebug", "Create Debug File")
        Me.mnuViewLog = NewMenuItem("mnuViewLog", "View Log")
        Me.OpenSettingsFolderToolStripMenuItem = NewMenuItem("OpenSettingsFolderToolStripMenuItem", "Open Settings Folder")
        Me.TriggerErrorToolStripMenuItem = NewMenuItem("TriggerErrorToolStripMenuItem", "Trigger Test Error")
        Me.ToolStripSeparator37 = NewSeparator("ToolStripSeparator37")
        Me.mnuCheckVersion = NewMenuItem("mnuCheckVersion", "Check for Updates")
        Me.CheckForBETAVersionToolStripMenuItem = NewMenuItem("CheckForBETAVersionToolStripMenuItem", "Check for Beta Version")
        '
        'Print menu
        '
        Me.mnuPrint = NewMenuItem("mnuPrint", "P&rint")
        Me.mnuPrintWorkSched = NewMenuItem("mnuPrintWorkSched", "Work Schedule")
        Me.mnuPrintOnStatus0 = NewMenuItem("mnuPrintOnStatus0", "All Stages")
        Me.mnuPrintOnStatus1 = NewMenuItem("mnuPrintOnStatus1", "Draft")
        Me.mnuPrintOnStatus2 = NewMenuItem("mnuPrintOnStatus2", "1st Edit")
        Me.mnuPrintOnStatus3 = NewMenuItem("mnuPrintOnStatus3", "2nd Edit")
        Me.mnuPrintOnStatus4 = NewMenuItem("mnuPrintOnStatus4", "Done")
        Me.SynopsisToolStripMenuItem = NewMenuItem("SynopsisToolStripMenuItem", "Synopsis")
        Me.mnuPrintSummary = NewMenuItem("mnuPrintSummary", "Summary...")
        Me.mnuPrintSynopsis = NewMenuItem("mnuPrintSynopsis", "Short Synopsis")
        Me.mnuPrintFullSynopsis = NewMenuItem("mnuPrintFullSynopsis", "Full Synopsis")
        Me.ToolStripSeparator15 = NewSeparator("ToolStripSeparator15")
        Me.mnuDailyWritingTargetToolStripMenuItem = NewMenuItem("mnuDailyWritingTargetToolStripMenuItem", "Daily Writing Target")
        Me.OneDayWritingWorksheetToolStripMenuItem = NewMenuItem("OneDayWritingWorksheetToolStripMenuItem", "One-Day Writing Worksheet")
        Me.ToolStripSeparator23 = NewSeparator("ToolStripSeparator23")
        Me.SetReportWidthToolStripMenuItem = NewMenuItem("SetReportWidthToolStripMenuItem", "Set Report Width...")
        '
        'Search menu
        '
        Me.mnuSearch = NewMenuItem("mnuSearch", "S&earch")
        Me.mnuFind = NewMenuItem("mnuFind", "Find...")
        Me.cmdFindNext = NewMenuItem("cmdFindNext", "Find Next")
        Me.mnuFindPrev = NewMenuItem("mnuFindPrev", "Find Previous")
        Me.mnubar3 = NewSeparator("mnubar3")
        Me.mnuGlobalReplace = NewMenuItem("mnuGlobalReplace", "Global Search and Replace...")
        Me.pbarxz = NewSeparator("pbarxz")
        Me.mnuPredefined = NewMenuItem("mnuPredefined", "Find Weak Words")
        Me.mnuFindAs = NewMenuItem("mnuFindAs", "'. As '")
        Me.mnuFindLy = NewMenuItem("mnuFindLy", "'ly '")
        Me.mnuFindIng = NewMenuItem("mnuFindIng", "'ing '")
        Me.mnuFindThen = NewMenuItem("mnuFindThen", "'then'")
        Me.mnuFindTurned = NewMenuItem("mnuFindTurned", "'turned'")
        Me.mnuFindGlanced = NewMenuItem("mnuFindGlanced", "'glanced'")
        Me.mnuFindMuttered = NewMenuItem("mnuFindMuttered", "'muttered'")
        Me.mnuFindSuddenly = NewMenuItem("mnuFindSuddenly", "'Suddenly'")
        Me.mnuFindLooked = NewMenuItem("mnuFindLooked", "'looked'")
        Me.mnuUD = NewMenuItem("mnuUD", "Problem Words")
        Me._mnuUDW_0 = NewMenuItem("_mnuUDW_0", "Edit problem words")
        Me.mnuNull = NewMenuItem("mnuNull", "(none)")
        Me.DuplicateWordsToolStripMenuItem = NewMenuItem("DuplicateWordsToolStripMenuItem", "Find Doubled Words")
        Me.ToolStripSeparator25 = NewSeparator("ToolStripSeparator25")
        Me.UseF3ToFindNext = NewMenuItem("UseF3ToFindNext", "Use F3 to find next")
        Me.UseF5ToSwapForReplacementToolStripMenuItem = NewMenuItem("UseF5ToSwapForReplacementToolStripMenuItem", "Use F5 to swap for replacement")
        '
        'Help menu
        '
        Me.mnuHelp = NewMenuItem("mnuHelp", "&Help")
        Me.READTHISFIRSTToolStripMenuItem = NewMenuItem("READTHISFIRSTToolStripMenuItem", "READ THIS FIRST")
        Me.mnuManual = NewMenuItem("mnuManual", "Manual")
        Me.ManualGermanHTMLToolStripMenuItem = NewMenuItem("ManualGermanHTMLToolStripMenuItem", "Manual (German, HTML)")
        Me.QuickstartGuidePDFToolStripMenuItem = NewMenuItem("QuickstartGuidePDFToolStripMenuItem", "Quick-start Guide (PDF)")
        Me.ToolStripSeparator6 = NewSeparator("ToolStripSeparator6")
        Me.KeyboardShortcutsToolStripMenuItem = NewMenuItem("KeyboardShortcutsToolStripMenuItem", "Keyboard Shortcuts")
        Me.LaTeXHelpToolStripMenuItem = NewMenuItem("LaTeXHelpToolStripMenuItem", "LaTeX Help")
        Me.EbookHelpToolStripMenuItem = NewMenuItem("EbookHelpToolStripMenuItem", "Ebook Help")
        Me.pbarhelp = NewSeparator("pbarhelp")
        Me.ExternalLinksToolStripMenuItem = NewMenuItem("ExternalLinksToolStripMenuItem", "Links")
        Me.mnuYWWebPage = NewMenuItem("mnuYWWebPage", "Program Web Page")
        Me.YWriterWikiToolStripMenuItem = NewMenuItem("YWriterWikiToolStripMenuItem", "Wiki")
        Me.mnuGoogleGroup = NewMenuItem("mnuGoogleGroup", "Discussion Group")
        Me.mnuWritingArticles = NewMenuItem("mnuWritingArticles", "Articles on Writing")
        Me.RecommendedBooksOnWritingToolStripMenuItem = NewMenuItem("RecommendedBooksOnWritingToolStripMenuItem", "Recommended Books on Writing")
        Me.ToolStripSepLinks = NewSeparator("ToolStripSepLinks")
        Me.LikeYWriterOnFacebookToolStripMenuItem = NewMenuItem("LikeYWriterOnFacebookToolStripMenuItem", "Like Us on Facebook")
        Me.IxvoVikOnTwitterToolStripMenuItem = NewMenuItem("IxvoVikOnTwitterToolStripMenuItem", "Follow on Twitter")
        Me.SimonLordeliaOnTwitterToolStripMenuItem = NewMenuItem("SimonLordeliaOnTwitterToolStripMenuItem", "Author on Twitter")
        Me.ToolStripSeparator41 = NewSeparator("ToolStripSeparator41")
        Me.YWriterAndroidComingSoonToolStripMenuItem = NewMenuItem("YWriterAndroidComingSoonToolStripMenuItem", "Android Version (Coming Soon)")
        Me.ToolStripSeparator35 = NewSeparator("ToolStripSeparator35")
        Me.RegisterToolStripMenuItem = NewMenuItem("RegisterToolStripMenuItem", "Register...")
        Me.ToolStripSeparator36 = NewSeparator("ToolStripSeparator36")
        Me.mnuAbout = NewMenuItem("mnuAbout", "About")
        '
        'Context menu items
        '
        Me.ctxChapNew = NewMenuItem("ctxChapNew", "New Chapter")
        Me.ctxChapEdit = NewMenuItem("ctxChapEdit", "Edit Chapter")
        Me.ToolStripSeparator5 = NewSeparator("ToolStripSeparator5")
        Me.ctxChapToggleUsed = NewMenuItem("ctxChapToggleUsed", "Toggle Used/Unused")
        Me.ctxChapToggleType = NewMenuItem("ctxChapToggleType", "Toggle Chapter Type (Chapter/Other)")
        Me.ToolStripSeparator31 = NewSeparator("ToolStripSeparator31")
        Me.ctxChapMarkMiddle = NewMenuItem("ctxChapMarkMiddle", "Mark as Start of Middle")
        Me.ctxChapMarkEnd = NewMenuItem("ctxChapMarkEnd", "Mark as Start of End")
        Me.ctxAddNewScene = NewMenuItem("ctxAddNewScene", "Add New Scene")
        Me.ctxEditSelected = NewMenuItem("ctxEditSelected", "Edit Selected Scene")
        Me.ToolStripSeparator1 = NewSeparator("ToolStripSeparator1")
        Me.ctxSetStatus = NewMenuItem("ctxSetStatus", "Set Status")
        Me.ctxToggleUsed = NewMenuItem("ctxToggleUsed", "Toggle Used/Unused")
        Me.SetDateToolStripMenuItem = NewMenuItem("SetDateToolStripMenuItem", "Set Date...")
        Me.ToolStripSeparator2 = NewSeparator("ToolStripSeparator2")
        Me.ctxScenesToClipboard = NewMenuItem("ctxScenesToClipboard", "Copy Selected Scenes to Clipboard")
        Me.ctxPasteScenesFromClipboard = NewMenuItem("ctxPasteScenesFromClipboard", "Paste Scenes from Clipboard")
        Me.DuplicateThisSceneToolStripMenuItem = NewMenuItem("DuplicateThisSceneToolStripMenuItem", "Duplicate This Scene")
        Me.tsbCreateScenesAndChaptersFromScene = NewMenuItem("tsbCreateScenesAndChaptersFromScene", "Create Scenes and Chapters from This Scene")
        Me.mnuConvYW2Scn = NewMenuItem("mnuConvYW2Scn", "Convert Version 2 Scene")
        Me.ToolStripSeparator12 = NewSeparator("ToolStripSeparator12")
        Me.OpenRTFWithDefaultEditorToolStripMenuItem = NewMenuItem("OpenRTFWithDefaultEditorToolStripMenuItem", "Open RTF with Default Editor")
        Me.FinishedWithExternalEditorToolStripMenuItem = NewMenuItem("FinishedWithExternalEditorToolStripMenuItem", "Finished with External Editor")
        Me.OpenContainingFolderToolStripMenuItem = NewMenuItem("OpenContainingFolderToolStripMenuItem", "Open Containing Folder")
        Me.ToolStripSeparator34 = NewSeparator("ToolStripSeparator34")
        Me.ctxRemoveSelected = NewMenuItem("ctxRemoveSelected", "Remove Selected Scenes")
        Me.NewNoteToolStripMenuItem = NewMenuItem("NewNoteToolStripMenuItem", "New Note")
        Me.ToolStripSeparator26 = NewSeparator("ToolStripSeparator26")
        Me.PrintSelectedNotesToolStripMenuItem = NewMenuItem("PrintSelectedNotesToolStripMenuItem", "Print Selected Notes")
        Me.PrintAllNotesToolStripMenuItem = NewMenuItem("PrintAllNotesToolStripMenuItem", "Print All Notes")
        Me.ToolStripSeparator10 = NewSeparator("ToolStripSeparator10")
        Me.DeleteNoteToolStripMenuItem = NewMenuItem("DeleteNoteToolStripMenuItem", "Delete Selected Notes")
        Me.ctxEditListItem = NewMenuItem("ctxEditListItem", "Edit...")
        Me.ctxRemoveFromScene = NewMenuItem("ctxRemoveFromScene", "Remove from Scene")
        Me.ctxSetVP = NewMenuItem("ctxSetVP", "Set as Viewpoint")
        Me.AddNewToolStripMenuItem = NewMenuItem("AddNewToolStripMenuItem", "Add New...")
        Me.ctxAddToAllSel = NewMenuItem("ctxAddToAllSel", "Add to Selected Scenes")
        Me.ctxRemoveFromAllSel = NewMenuItem("ctxRemoveFromAllSel", "Remove from Selected Scenes")
        Me.tsmAddNewItem = NewMenuItem("tsmAddNewItem", "Add New...")
        Me.AddNewCharToProject = NewMenuItem("AddNewCharToProject", "Add New Character...")
        Me.AddNewLocationToProject = NewMenuItem("AddNewLocationToProject", "Add New Location...")
        Me.AddNewItemToProject = NewMenuItem("AddNewItemToProject", "Add New Item...")
        Me.tsbApplyCollabChanges = NewMenuItem("tsbApplyCollabChanges", "Apply Collaboration Changes")
        Me.tsbDeleteCollabChanges = NewMenuItem("tsbDeleteCollabChanges", "Delete Collaboration Changes")
        Me.MainMenu1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControlMain.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Menus
        '
        Me.mnuProject.DropDownItems.AddRange(New ToolStripItem() {Me.mnuNewProj, Me.mnuProjectGen, Me.mnuLoadProj, Me.mnuOpenRecent, Me.pbarcreatetext, Me.mnuSaveProj, Me.mnuSaveAs, Me.mnuCloseProject, Me.pbart, Me.mnuSettings, Me.OpenProjectFolderToolStripMenuItem, Me.ApplyOutlineToolStripMenuItem, Me.ToolStripSeparator40, Me.Version6FilesToolStripMenuItem, Me.pbarm, Me.ImportFileToolStripMenuItem, Me.ImportDataToolStripMenuItem, Me.ToolStripSeparator9, Me.mnuExportProj, Me.mnuExportSelectedChapters, Me.ExportSelectedScenesToolStripMenuItem, Me.mnuExportData, Me.ToEbookToolStripMenuItem, Me.tsbExportToLaTeX, Me.ToolStripSeparator14, Me.mnuPrintProject, Me.ToolStripSeparator7, Me.LoadPreviousProjectOnStartupToolStripMenuItem, Me.ToolStripSeparator13, Me.mnuConfirmExit})
        Me.Version6FilesToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.CreateEmptyV6, Me.ImportWIPToV6, Me.SaveAsYw6ProjectToolStripMenuItem, Me.ToolStripSeparator30, Me.WhatIsThisMenuForToolStripMenuItem})
        Me.ImportFileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuImportProject, Me.mnuImportSceneFile, Me.ScenesToolStripMenuItem, Me.ToolStripSeparator16, Me.AppendYWriter5ProjectToolStripMenuItem, Me.ToolStripSeparator8, Me.mnuImportyWriter2, Me.mnuImportyWriter3, Me.mnuImportyWriter4})
        Me.ImportDataToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.ImportCharactersToolStripMenuItem, Me.ImportLocationsToolStripMenuItem, Me.ImportItemsToolStripMenuItem})
        Me.mnuExportProj.DropDownItems.AddRange(New ToolStripItem() {Me.mnuExportToRTF, Me.tsmExportRTFChapters, Me.mnuExportHTML, Me.mnuCombineFiles, Me.ToEbooktoChaptersToolStripMenuItem, Me.mnubar33, Me.mnuExportNano, Me.mnuExportOutline, Me.mnuSaveSynopsis, Me.mnuExportDesc, Me.mnuExportTimeline, Me.ToolStripSeparator32, Me.ProjectNotesToolStripMenuItem, Me.ToolStripSeparator29, Me.EditCustomExportersToolStripMenuItem})
        Me.mnuExportSelectedChapters.DropDownItems.AddRange(New ToolStripItem() {Me.ToRTFToolStripMenuItem, Me.ToYWriter5FormatToolStripMenuItem})
        Me.mnuExportData.DropDownItems.AddRange(New ToolStripItem() {Me.tsmExportChar, Me.tsmExportLocations, Me.tsmExportItems})
        Me.mnuChapters.DropDownItems.AddRange(New ToolStripItem() {Me.mnuChapterNew, Me.mnuChapterMultiNew, Me.mnuEditChapter, Me.pbardash, Me.ToggleChapterOtherToolStripMenuItem, Me.mnuMarkChaptersUnused, Me.mnuMarkEndBeginning, Me.mnuMarkEndMiddle, Me.mnuChapbar, Me.mnuRenumber, Me.CombineSelectedChaptersToolStripMenuItem, Me.ToolStripSeparator28, Me.tsmExportSingleChapter, Me.tsmChapterReportsToolStripMenuItem, Me.SetupBooksAndPartsToolStripMenuItem, Me.ToolStripSeparator3, Me.mnuRemoveChapter})
        Me.tsmExportSingleChapter.DropDownItems.AddRange(New ToolStripItem() {Me.ExportChapterToolStripMenuItem, Me.ImportChapterToolStripMenuItem, Me.ToolStripSeparator27, Me.HelpToolStripMenuItem})
        Me.tsmChapterReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintSelectedChapters, Me.mnuPrintChapterNotes})
        Me.mnuScene.DropDownItems.AddRange(New ToolStripItem() {Me.mnuAddScene, Me.mnuAddMultiScenes, Me.mnuEditScene, Me.pbarsc1, Me.mnuSetStatus, Me.mnuUsedUnused, Me.RenumberScenesToolStripMenuItem, Me.CombineSelectedScenesToolStripMenuItem, Me.CopyFirstLineToSceneTitleSelectedScenesToolStripMenuItem, Me.ToolStripSeparator33, Me.mnuSetAllSceneFont, Me.RemoveFormattingFromAllScenesToolStripMenuItem, Me.ToolStripSeparator24, Me.tsmSceneReportsToolStripMenuItem, Me.ToolStripSeparator4, Me.DeleteDuplicateScenesToolStripMenuItem, Me.DeleteOrphanScenesToolStripMenuItem, Me.mnuRemoveScene})
        Me.CopyFirstLineToSceneTitleSelectedScenesToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.SelectedScenesToolStripMenuItem, Me.SelectedChaptersToolStripMenuItem, Me.AllScenesToolStripMenuItem})
        Me.tsmSceneReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintScene, Me.mnuPrintSceneCards, Me.mnuPrintSceneNotes, Me.PrintsScenesPerTagToolStripMenuItem, Me.PrintSceneListToolStripMenuItem})
        Me.mnuChar.DropDownItems.AddRange(New ToolStripItem() {Me.mnuEditChar, Me.AddNewCharToolStripMenuItem, Me.mnuAddCharToScene, Me.ToolStripSeparator19, Me.AutomaticallyAddCharactersToScenesToolStripMenuItem, Me.mnuWordsPerCharacter, Me.mnuScenesPerCharacter, Me.tsmCharReportsToolStripMenuItem})
        Me.tsmCharReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintChar, Me.PrintCharactersPerTagToolStripMenuItem, Me.PrintScenesPerCharacterToolStripMenuItem})
        Me.mnuLocations.DropDownItems.AddRange(New ToolStripItem() {Me.mnuAddLocation, Me.AddNewLocToolStripMenuItem, Me.mnuAddLocToCurrentScene, Me.ToolStripSeparator20, Me.AutomaticallyAddLocationsToScenesToolStripMenuItem, Me.tsmLocReportsToolStripMenuItem})
        Me.tsmLocReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintLocationList, Me.PrintLocationsPerTagToolStripMenuItem, Me.PrintScenesPerLocationToolStripMenuItem})
        Me.mnuItems.DropDownItems.AddRange(New ToolStripItem() {Me.mnuAddItem, Me.AddNewItemToolStripMenuItem, Me.mnuAddItemToCurrentScene, Me.ToolStripSeparator18, Me.AutomaticallyAddItemsToScenesToolStripMenuItem, Me.tsmItemReportsToolStripMenuItem})
        Me.tsmItemReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintItemList, Me.PrintItemsPerTagToolStripMenuItem, Me.PrintScenesPerItemToolStripMenuItem})
        Me.mnuTools.DropDownItems.AddRange(New ToolStripItem() {Me.mnuSceneList, Me.mnuStoryboard, Me.mnuSceneGrid, Me.mnuChart, Me.Pbarnone, Me.mnuWordTarget, Me.tsmDailyLog, Me.mnuWordUsageCount, Me.ForceWordcountToolStripMenuItem, Me.ProjectVariablesToolStripMenuItem, Me.GlobalVariablesToolStripMenuItem, Me.ToolStripSeparator21, Me.mnuBackupMenu, Me.sepCollab, Me.CollaborationToolStripMenuItem, Me.toolsbar, Me.mnuUIFont, Me.mnuUIFontSize, Me.ToolStripSeparator17, Me.mnuDebugMenu, Me.ToolStripSeparator37, Me.mnuCheckVersion, Me.CheckForBETAVersionToolStripMenuItem})
        Me.mnuBackupMenu.DropDownItems.AddRange(New ToolStripItem() {Me.mnuBackupProject, Me.mnuAutobackups, Me.RestoreAutobackupToolStripMenuItem, Me.mnuSaveToSingleFile, Me.sep1, Me.DailyBackupToolStripMenuItem, Me.mnuSetupAutobackup, Me.ConfigureAlternativeBackupFolderToolStripMenuItem, Me.ToolStripSeparator38, Me.ConfigureFTPSitesToolStripMenuItem, Me.BackupToFTPToolStripMenuItem, Me.ToolStripSeparator11, Me.ConfigureSMTPServerToolStripMenuItem, Me.ConfigureRecipientEmailToolStripMenuItem, Me.BackupToEmailToolStripMenuItem})
        Me.CollaborationToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.StartServerToolStripMenuItem, Me.StopServerToolStripMenuItem, Me.ToolStripSeparator39, Me.ConnectToServerToolStripMenuItem, Me.RequestCopyOfProjectToolStripMenuItem})
        Me.mnuLocalise.DropDownItems.AddRange(New ToolStripItem() {Me.CreateTemplatetxtFileToolStripMenuItem, Me.RewriteAllLanguageFilesToolStripMenuItem})
        Me.mnuDebugMenu.DropDownItems.AddRange(New ToolStripItem() {Me.mnuCreateDebug, Me.mnuViewLog, Me.OpenSettingsFolderToolStripMenuItem, Me.mnuLocalise, Me.TriggerErrorToolStripMenuItem})
        Me.mnuPrint.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintWorkSched, Me.SynopsisToolStripMenuItem, Me.ToolStripSeparator15, Me.mnuDailyWritingTargetToolStripMenuItem, Me.OneDayWritingWorksheetToolStripMenuItem, Me.ToolStripSeparator23, Me.SetReportWidthToolStripMenuItem})
        Me.mnuPrintWorkSched.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintOnStatus0, Me.mnuPrintOnStatus1, Me.mnuPrintOnStatus2, Me.mnuPrintOnStatus3, Me.mnuPrintOnStatus4})
        Me.SynopsisToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintSummary, Me.mnuPrintSynopsis, Me.mnuPrintFullSynopsis})
        Me.mnuSearch.DropDownItems.AddRange(New ToolStripItem() {Me.mnuFind, Me.cmdFindNext, Me.mnuFindPrev, Me.mnubar3, Me.mnuGlobalReplace, Me.pbarxz, Me.mnuPredefined, Me.mnuUD, Me.DuplicateWordsToolStripMenuItem, Me.ToolStripSeparator25, Me.UseF3ToFindNext, Me.UseF5ToSwapForReplacementToolStripMenuItem})
        Me.mnuPredefined.DropDownItems.AddRange(New ToolStripItem() {Me.mnuFindAs, Me.mnuFindLy, Me.mnuFindIng, Me.mnuFindThen, Me.mnuFindTurned, Me.mnuFindGlanced, Me.mnuFindMuttered, Me.mnuFindSuddenly, Me.mnuFindLooked})
        Me.mnuUD.DropDownItems.AddRange(New ToolStripItem() {Me._mnuUDW_0, Me.mnuNull})
        Me.mnuHelp.DropDownItems.AddRange(New ToolStripItem() {Me.READTHISFIRSTToolStripMenuItem, Me.mnuManual, Me.ManualGermanHTMLToolStripMenuItem, Me.QuickstartGuidePDFToolStripMenuItem, Me.ToolStripSeparator6, Me.KeyboardShortcutsToolStripMenuItem, Me.LaTeXHelpToolStripMenuItem, Me.EbookHelpToolStripMenuItem, Me.pbarhelp, Me.ExternalLinksToolStripMenuItem, Me.ToolStripSeparator35, Me.RegisterToolStripMenuItem, Me.ToolStripSeparator36, Me.mnuAbout})
        Me.ExternalLinksToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuYWWebPage, Me.YWriterWikiToolStripMenuItem, Me.mnuGoogleGroup, Me.mnuWritingArticles, Me.RecommendedBooksOnWritingToolStripMenuItem, Me.ToolStripSepLinks, Me.LikeYWriterOnFacebookToolStripMenuItem, Me.IxvoVikOnTwitterToolStripMenuItem, Me.SimonLordeliaOnTwitterToolStripMenuItem, Me.ToolStripSeparator41, Me.YWriterAndroidComingSoonToolStripMenuItem})
        'The four Ctrl+Shift keys are handled by frmMain_KeyUp, so the items only show them.
        Me.mnuSaveProj.ShortcutKeyDisplayString = "Ctrl+Shift+S"
        Me.tsbExportToLaTeX.ShortcutKeyDisplayString = "Ctrl+Shift+X"
        Me.mnuEditScene.ShortcutKeyDisplayString = "Ctrl+Shift+E"
        Me.mnuBackupProject.ShortcutKeyDisplayString = "Ctrl+Shift+B"
        Me.mnuFind.ShortcutKeys = Keys.Control Or Keys.F
        Me.cmdFindNext.ShortcutKeys = Keys.F3
        Me.mnuFindPrev.ShortcutKeys = Keys.Shift Or Keys.F3
        Me.mnuSceneGrid.Visible = False
        Me.mnuSaveToSingleFile.Visible = False
        Me.TriggerErrorToolStripMenuItem.Visible = False
        Me.ProjectVariablesToolStripMenuItem.Visible = False
        Me.GlobalVariablesToolStripMenuItem.Visible = False
        Me.SetupBooksAndPartsToolStripMenuItem.Visible = False
        Me.mnuConvYW2Scn.Visible = False
        Me.StopServerToolStripMenuItem.Enabled = False
        Me.mnuPrintOnStatus0.Tag = 0
        Me.mnuPrintOnStatus1.Tag = 1
        Me.mnuPrintOnStatus2.Tag = 2
        Me.mnuPrintOnStatus3.Tag = 3
        Me.mnuPrintOnStatus4.Tag = 4
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New ToolStripItem() {Me.mnuProject, Me.mnuChapters, Me.mnuScene, Me.mnuChar, Me.mnuLocations, Me.mnuItems, Me.mnuTools, Me.mnuPrint, Me.mnuSearch, Me.mnuHelp, Me.mnuChooseLang})
        Me.MainMenu1.Name = "MainMenu1"
        '
        'StatusStrip1
        '
        Me.tsbCollab.DropDownItems.AddRange(New ToolStripItem() {Me.tsbApplyCollabChanges, Me.tsbDeleteCollabChanges})
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.tssStatus, Me.tssPrintProgress, Me.tssProgress, Me.tssWordcount, Me.tssBackupButton, Me.tsbCollab, Me.tssVersion})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'Context menus
        '
        Me.ctxChapters.Items.AddRange(New ToolStripItem() {Me.ctxChapNew, Me.ctxChapEdit, Me.ToolStripSeparator5, Me.ctxChapToggleUsed, Me.ctxChapToggleType, Me.ToolStripSeparator31, Me.ctxChapMarkMiddle, Me.ctxChapMarkEnd, Me.MarkAsStartOfMainMatterToolStripMenuItem, Me.ToolStripSeparator22, Me.tsmCopyChapters, Me.tsmPasteChapters})
        Me.ctxChapters.Name = "ctxChapters"
        Me.ctxScenes.Items.AddRange(New ToolStripItem() {Me.ctxAddNewScene, Me.ctxEditSelected, Me.ToolStripSeparator1, Me.ctxSetStatus, Me.ctxToggleUsed, Me.SetDateToolStripMenuItem, Me.ToolStripSeparator2, Me.ctxScenesToClipboard, Me.ctxPasteScenesFromClipboard, Me.DuplicateThisSceneToolStripMenuItem, Me.tsbCreateScenesAndChaptersFromScene, Me.mnuConvYW2Scn, Me.ToolStripSeparator12, Me.OpenRTFWithDefaultEditorToolStripMenuItem, Me.FinishedWithExternalEditorToolStripMenuItem, Me.OpenContainingFolderToolStripMenuItem, Me.ToolStripSeparator34, Me.ctxRemoveSelected})
        Me.ctxScenes.Name = "ctxScenes"
        Me.ctxNotes.Items.AddRange(New ToolStripItem() {Me.NewNoteToolStripMenuItem, Me.ToolStripSeparator26, Me.PrintSelectedNotesToolStripMenuItem, Me.PrintAllNotesToolStripMenuItem, Me.ToolStripSeparator10, Me.DeleteNoteToolStripMenuItem})
        Me.ctxNotes.Name = "ctxNotes"
        Me.ctxListsRC.Items.AddRange(New ToolStripItem() {Me.ctxEditListItem, Me.ctxRemoveFromScene, Me.ctxSetVP, Me.AddNewToolStripMenuItem})
        Me.ctxListsRC.Name = "ctxListsRC"
        Me.ctxAllListsRC.Items.AddRange(New ToolStripItem() {Me.ctxAddToAllSel, Me.ctxRemoveFromAllSel, Me.tsmAddNewItem})
        Me.ctxAllListsRC.Name = "ctxAllListsRC"
        Me.ctxListProjectChar.Items.Add(Me.AddNewCharToProject)
        Me.ctxListProjectChar.Name = "ctxListProjectChar"
        Me.ctxListProjectLoc.Items.Add(Me.AddNewLocationToProject)
        Me.ctxListProjectLoc.Name = "ctxListProjectLoc"
        Me.ctxListProjectItem.Items.Add(Me.AddNewItemToProject)
        Me.ctxListProjectItem.Name = "ctxListProjectItem"
        '
        'Timers and images
        '
        Me.TimerUpdate.Interval = 10000
        Me.TimerFillCharlist.Interval = 500
        '
        'Lists
        '
        SetUpList(Me.ListChapters, "ListChapters", Me.ctxChapters, True, Me._ListChapters_ColumnHeader_1, Me._ListChapters_ColumnHeader_2, Me._ListChapters_ColumnHeader_3, Me._ListChapters_ColumnHeader_4, Me.colDesc)
        SetUpList(Me.ListScenes, "ListScenes", Me.ctxScenes, True, Me.colVP, Me.colWords, Me.colScene, Me.colStatus, Me.colAR, Me.colFilename, Me.colLetters, Me.colChar, Me.colLocations, Me.colItems, Me.colDateTime, Me.colFiledate)
        SetUpList(Me.ListCharUsed, "ListCharUsed", Me.ctxListsRC, True, Me.ListChar0Col1, Me.ListChar0Col2)
        SetUpList(Me.ListCharAll, "ListCharAll", Me.ctxAllListsRC, True, Me.ListCharCol1, Me.ListCharCol2)
        SetUpList(Me.ListLocUsed, "ListLocUsed", Me.ctxListsRC, True, Me.__ListLoc_0_ColumnHeader_1)
        SetUpList(Me.ListLocAll, "ListLocAll", Me.ctxAllListsRC, True, Me.__ListLoc_1_ColumnHeader_1)
        SetUpList(Me.ListItemsUsed, "ListItemsUsed", Me.ctxListsRC, True, Me.__ListItems_0_ColumnHeader_1)
        SetUpList(Me.ListItemsAll, "ListItemsAll", Me.ctxAllListsRC, True, Me.__ListItems_1_ColumnHeader_1)
        SetUpList(Me.ListProjectCharacters, "ListProjectCharacters", Me.ctxListProjectChar, False, Me._ListItems_ColumnHeader_1, Me._ListItems_ColumnHeader_2, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader11)
        SetUpList(Me.ListProjectLocations, "ListProjectLocations", Me.ctxListProjectLoc, False, Me.ColumnHeader5, Me.ColumnHeader9, Me.ColumnHeader6)
        SetUpList(Me.ListProjectItems, "ListProjectItems", Me.ctxListProjectItem, False, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader10)
        SetUpList(Me.ListNotes, "ListNotes", Me.ctxNotes, True, Me._ListNotes_ColumnHeader_1)
        Me.ListNotes.LabelEdit = True
        Me.ListCharUsed.Dock = DockStyle.Left
        Me.ListCharUsed.Width = 300
        Me.ListLocUsed.Dock = DockStyle.Left
        Me.ListLocUsed.Width = 300
        Me.ListItemsUsed.Dock = DockStyle.Left
        Me.ListItemsUsed.Width = 300
        '
        'Text boxes, labels and buttons
        '
        Me.cmbBooks.Dock = DockStyle.Fill
        Me.cmbBooks.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbBooks.Name = "cmbBooks"
        Me.cmbBooks.Visible = False
        SetUpText(Me.txtChapterDesc, "txtChapterDesc", DockStyle.Fill)
        Me.txtChapterDesc.ReadOnly = True
        SetUpText(Me.txtBody, "txtBody", DockStyle.Fill)
        Me.txtBody.ReadOnly = True
        SetUpText(Me.txtDesc, "txtDesc", DockStyle.Fill)
        SetUpText(Me.txtSceneNotes, "txtSceneNotes", DockStyle.Fill)
        SetUpText(Me.txtNoteEditor, "txtNoteEditor", DockStyle.Bottom)
        Me.txtNoteEditor.Height = 200
        SetUpText(Me.txtSceneTitle, "txtSceneTitle", DockStyle.Fill, False)
        SetUpText(Me.txtGoal, "txtGoal", DockStyle.Fill)
        SetUpText(Me.txtConflict, "txtConflict", DockStyle.Fill)
        SetUpText(Me.txtOutcome, "txtOutcome", DockStyle.Fill)
        SetUpText(Me.txtCharDesc, "txtCharDesc", DockStyle.Bottom)
        SetUpText(Me.txtLocDesc, "txtLocDesc", DockStyle.Bottom)
        SetUpText(Me.txtItemDesc, "txtItemDesc", DockStyle.Bottom)
        SetUpText(Me.txtNoteTitle, "txtNoteTitle", DockStyle.Fill, False)
        For Each Desc As TextBox In New TextBox() {Me.txtCharDesc, Me.txtLocDesc, Me.txtItemDesc}
            Desc.Height = 120
            Desc.ReadOnly = True
        Next
        For Each Box As TextBox In New TextBox() {Me.txtGoal, Me.txtConflict, Me.txtOutcome}
            Box.ScrollBars = ScrollBars.Vertical
        Next
        SetUpCaption(Me.lblGoal, "lblGoal", "Goal")
        SetUpCaption(Me.lblConflict, "lblConflict", "Conflict")
        SetUpCaption(Me.lblOutcome, "lblOutcome", "Outcome")
        SetUpCaption(Me.cmdSaveSceneDesc, "cmdSaveSceneDesc", "Save")
        SetUpCaption(Me.cmdSaveSceneNotes, "cmdSaveSceneNotes", "Save")
        SetUpCaption(Me.cmdSaveGoals, "cmdSaveGoals", "Save")
        SetUpCaption(Me.cmdNewProjectNote, "cmdNewProjectNote", "New")
        SetUpCaption(Me.cmdEditProjectNote, "cmdEditProjectNote", "Edit")
        SetUpCaption(Me.cmdSaveProjectNote, "cmdSaveProjectNote", "Save")
        SetUpCaption(Me.cmdDiscardProjectNote, "cmdDiscardProjectNote", "Discard")
        '
        'Table layout panels
        '
        Dim Fit As SizeType = SizeType.AutoSize, Fill As SizeType = SizeType.Percent
        SetUpTable(Me.TableLayoutPanel4, "TableLayoutPanel4", {Fill}, {Fit, Fill})
        Me.TableLayoutPanel4.Controls.Add(Me.cmbBooks, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.ListChapters, 0, 1)
        SetUpTable(Me.TableLayoutPanel1, "TableLayoutPanel1", {Fill}, {Fit, Fill, Fit})
        Me.TableLayoutPanel1.Controls.Add(Me.txtSceneTitle, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDesc, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdSaveSceneDesc, 0, 2)
        SetUpTable(Me.TableLayoutPanel2, "TableLayoutPanel2", {Fill}, {Fill, Fit})
        Me.TableLayoutPanel2.Controls.Add(Me.txtSceneNotes, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdSaveSceneNotes, 0, 1)
        SetUpTable(Me.TableLayoutGoals, "TableLayoutGoals", {Fit, Fill}, {Fill, Fill, Fill, Fit})
        Me.TableLayoutGoals.Controls.Add(Me.lblGoal, 0, 0)
        Me.TableLayoutGoals.Controls.Add(Me.txtGoal, 1, 0)
        Me.TableLayoutGoals.Controls.Add(Me.lblConflict, 0, 1)
        Me.TableLayoutGoals.Controls.Add(Me.txtConflict, 1, 1)
        Me.TableLayoutGoals.Controls.Add(Me.lblOutcome, 0, 2)
        Me.TableLayoutGoals.Controls.Add(Me.txtOutcome, 1, 2)
        Me.TableLayoutGoals.Controls.Add(Me.cmdSaveGoals, 1, 3)
        SetUpTable(Me.TableLayoutNoteBar, "TableLayoutNoteBar", {Fill, Fit, Fit, Fit, Fit}, {Fit})
        Me.TableLayoutNoteBar.AutoSize = True
        Me.TableLayoutNoteBar.Dock = DockStyle.Bottom
        Me.TableLayoutNoteBar.Controls.Add(Me.txtNoteTitle, 0, 0)
        Me.TableLayoutNoteBar.Controls.Add(Me.cmdNewProjectNote, 1, 0)
        Me.TableLayoutNoteBar.Controls.Add(Me.cmdEditProjectNote, 2, 0)
        Me.TableLayoutNoteBar.Controls.Add(Me.cmdSaveProjectNote, 3, 0)
        Me.TableLayoutNoteBar.Controls.Add(Me.cmdDiscardProjectNote, 4, 0)
        '
        'Splitters
        '
        Me.Splitter1.Name = "Splitter1"
        For Each Bar As Splitter In New Splitter() {Me.Splitter2, Me.Splitter3, Me.Splitter4, Me.Splitter5, Me.Splitter6}
            Bar.Dock = DockStyle.Bottom
        Next
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter5.Name = "Splitter5"
        Me.Splitter6.Name = "Splitter6"
        '
        'SplitContainer1: chapter list above, chapter description below
        '
        Me.SplitContainer1.Dock = DockStyle.Left
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = Orientation.Horizontal
        Me.SplitContainer1.Size = New Size(330, 600)
        Me.SplitContainer1.SplitterDistance = 440
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtChapterDesc)
        '
        'TabControlScene
        '
        Me.TabControlScene.Dock = DockStyle.Bottom
        Me.TabControlScene.Height = 260
        Me.TabControlScene.ImageList = Me.ImageList2
        Me.TabControlScene.Name = "TabControlScene"
        SetUpPage(Me.tabSceneContent, "tabSceneContent", "Content", Me.txtBody)
        SetUpPage(Me.tabSceneDescription, "tabSceneDescription", "Description", Me.TableLayoutPanel1)
        SetUpPage(Me.tabSceneCharacters, "tabSceneCharacters", "Characters", Me.ListCharAll, Me.ListCharUsed)
        SetUpPage(Me.tabSceneLocations, "tabSceneLocations", "Locations", Me.ListLocAll, Me.ListLocUsed)
        SetUpPage(Me.tabSceneItems, "tabSceneItems", "Items", Me.ListItemsAll, Me.ListItemsUsed)
        SetUpPage(Me.tabSceneGoals, "tabSceneGoals", "Goals", Me.TableLayoutGoals)
        SetUpPage(Me.tabSceneNotes, "tabSceneNotes", "Notes", Me.TableLayoutPanel2)
        Me.TabControlScene.TabPages.AddRange(New TabPage() {Me.tabSceneContent, Me.tabSceneDescription, Me.tabSceneCharacters, Me.tabSceneLocations, Me.tabSceneItems, Me.tabSceneGoals, Me.tabSceneNotes})
        '
        'Panel1: scene list above the scene tabs; Panel2: note list above the note bar
        '
        Me.Panel1.Dock = DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Controls.Add(Me.ListScenes)
        Me.Panel1.Controls.Add(Me.Splitter2)
        Me.Panel1.Controls.Add(Me.TabControlScene)
        Me.Panel2.Dock = DockStyle.Fill
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Controls.Add(Me.ListNotes)
        Me.Panel2.Controls.Add(Me.TableLayoutNoteBar)
        '
        'TabControlMain
        '
        Me.TabControlMain.Dock = DockStyle.Fill
        Me.TabControlMain.Name = "TabControlMain"
        SetUpPage(Me.TabChapterScenes, "TabChapterScenes", "Chapters and Scenes", Me.Panel1, Me.Splitter1, Me.SplitContainer1)
        SetUpPage(Me.TabProjectChar, "TabProjectChar", "Characters", Me.ListProjectCharacters, Me.Splitter4, Me.txtCharDesc)
        SetUpPage(Me.TabProjectLoc, "TabProjectLoc", "Locations", Me.ListProjectLocations, Me.Splitter5, Me.txtLocDesc)
        SetUpPage(Me.TabProjectItem, "TabProjectItem", "Items", Me.ListProjectItems, Me.Splitter6, Me.txtItemDesc)
        SetUpPage(Me.tabProjectNotes, "tabProjectNotes", "Project Notes", Me.Panel2, Me.Splitter3, Me.txtNoteEditor)
        Me.TabControlMain.TabPages.AddRange(New TabPage() {Me.TabChapterScenes, Me.TabProjectChar, Me.TabProjectLoc, Me.TabProjectItem, Me.tabProjectNotes})
        '
        'frmMain
        '
        Me.ClientSize = New Size(1000, 700)
        Me.Controls.Add(Me.TabControlMain)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MainMenu1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "frmMain"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControlMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' A menu item with its name and caption.
    ''' </summary>
    Private Shared Function NewMenuItem(ByVal Name As String, ByVal Text As String) As ToolStripMenuItem
        Return New ToolStripMenuItem(Text) With {.Name = Name}
    End Function

    Private Shared Function NewSeparator(ByVal Name As String) As ToolStripSeparator
        Return New ToolStripSeparator() With {.Name = Name}
    End Function

    Private Shared Function NewColumn(ByVal Text As String, ByVal Width As Integer) As ColumnHeader
        Return New ColumnHeader() With {.Text = Text, .Width = Width}
    End Function

    ''' <summary>
    ''' A details list that fills its parent, selects whole rows and keeps its selection visible
    ''' when it loses focus.
    ''' </summary>
    Private Shared Sub SetUpList(ByVal List As ListView, ByVal Name As String, ByVal Menu As ContextMenuStrip, ByVal AllowDrop As Boolean, ByVal ParamArray Columns() As ColumnHeader)
        List.AllowDrop = AllowDrop
        List.Columns.AddRange(Columns)
        List.ContextMenuStrip = Menu
        List.Dock = DockStyle.Fill
        List.FullRowSelect = True
        List.HideSelection = False
        List.Name = Name
        List.View = View.Details
    End Sub

    Private Shared Sub SetUpText(ByVal Box As TextBoxBase, ByVal Name As String, ByVal Dock As DockStyle, Optional ByVal Multiline As Boolean = True)
        Box.Dock = Dock
        Box.Multiline = Multiline
        Box.Name = Name
    End Sub

    Private Shared Sub SetUpCaption(ByVal Item As Control, ByVal Name As String, ByVal Text As String)
        Item.Anchor = AnchorStyles.Left
        Item.AutoSize = True
        Item.Name = Name
        Item.Text = Text
    End Sub

    ''' <summary>
    ''' A table that fills its parent, with one column or row per size type: the Percent ones share
    ''' the room that the AutoSize ones leave.
    ''' </summary>
    Private Shared Sub SetUpTable(ByVal Table As TableLayoutPanel, ByVal Name As String, ByVal Columns() As SizeType, ByVal Rows() As SizeType)
        Table.ColumnCount = Columns.Length
        For Each Style As SizeType In Columns
            Table.ColumnStyles.Add(New ColumnStyle(Style, 100.0!))
        Next
        Table.RowCount = Rows.Length
        For Each Style As SizeType In Rows
            Table.RowStyles.Add(New RowStyle(Style, 100.0!))
        Next
        Table.Dock = DockStyle.Fill
        Table.Name = Name
    End Sub

    ''' <summary>
    ''' A tab page holding the given controls; they dock in reverse order, so the first one fills
    ''' what the others leave.
    ''' </summary>
    Private Shared Sub SetUpPage(ByVal Page As TabPage, ByVal Name As String, ByVal Text As String, ByVal ParamArray Children() As Control)
        Page.Controls.AddRange(Children)
        Page.Name = Name
        Page.Text = Text
    End Sub
End Class
