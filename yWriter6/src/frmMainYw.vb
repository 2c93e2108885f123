' Declares additional controls for the main form, compiled only when the conditional constant
' CONFIG is not "Conjure"; in that configuration none of these fields exist, so any code that uses
' them must be excluded the same way. Because the class is partial, these fields join the other
' frmMain declarations as one class. Each field is declared WithEvents, so methods elsewhere in
' frmMain can attach to its events with Handles clauses.
#If CONFIG <> "Conjure" Then
Partial Class frmMain
   Inherits Form

   ''' <summary>
   ''' Assigning a different object to a WithEvents field moves its Handles-based handlers to the
   ''' new object, and assigning Nothing detaches them.
   ''' </summary>
   Friend WithEvents tsmAddNewItem As ToolStripMenuItem
   Friend WithEvents AddNewToolStripMenuItem As ToolStripMenuItem
   ''' <summary>
   ''' The three context menus each have a matching add command declared right after them, one pair
   ''' for each kind of project entry.
   ''' </summary>
   Friend WithEvents ctxListProjectChar As ContextMenuStrip
   Friend WithEvents AddNewCharToProject As ToolStripMenuItem
   Friend WithEvents ctxListProjectLoc As ContextMenuStrip
   Friend WithEvents AddNewLocationToProject As ToolStripMenuItem
   Friend WithEvents ctxListProjectItem As ContextMenuStrip
   Friend WithEvents AddNewItemToProject As ToolStripMenuItem
   Friend WithEvents CheckForBETAVersionToolStripMenuItem As ToolStripMenuItem
   ''' <summary>
   ''' The timer is also WithEvents, so its tick handler attaches the same way as the menu commands.
   ''' </summary>
   Friend WithEvents TimerFillCharlist As Timer
   Friend WithEvents mnuSceneGrid As ToolStripMenuItem
   Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
   Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
   Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
   Friend WithEvents SynopsisToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents ToolStripSeparator23 As ToolStripSeparator
   Friend WithEvents ToolStripSeparator24 As ToolStripSeparator
   Friend WithEvents PrintAllNotesToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents ToolStripSeparator25 As ToolStripSeparator
   Friend WithEvents PrintScenesPerItemToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents PrintScenesPerLocationToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents PrintScenesPerCharacterToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents DeleteOrphanScenesToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents ColumnHeader11 As ColumnHeader
   Friend WithEvents TriggerErrorToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents OpenSettingsFolderToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents SetReportWidthToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents AutomaticallyAddItemsToScenesToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents AutomaticallyAddLocationsToScenesToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents AutomaticallyAddCharactersToScenesToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents ToRTFToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents ToYWriter5FormatToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents PrintsScenesPerTagToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents PrintCharactersPerTagToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents PrintLocationsPerTagToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents PrintItemsPerTagToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents SetDateToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents RestoreAutobackupToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents RemoveFormattingFromAllScenesToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents PrintSceneListToolStripMenuItem As ToolStripMenuItem

End Class
#End If
