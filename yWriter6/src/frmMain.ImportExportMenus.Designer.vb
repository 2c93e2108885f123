Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuExportToRTF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportNano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportOutline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveSynopsis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportTimeline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportDesc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnubar33 As ToolStripSeparator
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuConfirmExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportyWriter2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportyWriter3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxNotes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PrintSelectedNotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUIFontSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportyWriter4 As ToolStripMenuItem
    Friend WithEvents mnuExportData As ToolStripMenuItem
    Friend WithEvents tsmExportChar As ToolStripMenuItem
    Friend WithEvents tsmExportLocations As ToolStripMenuItem
    Friend WithEvents tsmExportItems As ToolStripMenuItem
    Friend WithEvents ImportFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuImportProject As ToolStripMenuItem
    Friend WithEvents mnuImportSceneFile As ToolStripMenuItem
    Friend WithEvents ImportDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportCharactersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportLocationsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportItemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuPrintSceneNotes As ToolStripMenuItem
    Friend WithEvents DeleteNoteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents ConfigureFTPSitesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BackupToFTPToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents ctxChapMarkMiddle As ToolStripMenuItem
    Friend WithEvents ctxChapMarkEnd As ToolStripMenuItem
    Friend WithEvents mnuSaveToSingleFile As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents OpenRTFWithDefaultEditorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FinishedWithExternalEditorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LoadPreviousProjectOnStartupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
End Class
