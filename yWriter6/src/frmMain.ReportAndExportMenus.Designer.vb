Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents OpenProjectFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDailyLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UseF5ToSwapForReplacementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YWriterWikiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupBooksAndPartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmbBooks As System.Windows.Forms.ComboBox
    Friend WithEvents tsmChapterReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintSelectedChapters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintChapterNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSceneReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCharReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmLocReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenumberScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CombineSelectedScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManualGermanHTMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExportSingleChapter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportChapterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportChapterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToEbookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCopyChapters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPasteChapters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DuplicateWordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbExportToLaTeX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KeyboardShortcutsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSepLinks As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProjectNotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LaTeXHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EbookHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LikeYWriterOnFacebookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxScenesToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxPasteScenesFromClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFirstLineToSceneTitleSelectedScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectedScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectedChaptersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
