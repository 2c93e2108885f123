' Declares the main window's controls and form-level state as one part of a partial class that
' derives from Form and carries the DesignerGenerated attribute. The control fields are menu
' items, context menus, list column headers, separators, a split button, a panel, a table layout
' and a timer. Being WithEvents, they let any method of the class with a matching Handles clause
' receive their events. The private fields below them keep the open project, counters, mode flags
' and search settings, all starting at their type defaults until assigned. Option Strict Off lets
' the whole class use late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On

Imports SjTools
Imports SJTextTools
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typed as IContainer so components added to it can be disposed together through one call on
    ''' the container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declared Public, but the class is Friend, so the field is in practice visible only inside
    ''' this assembly, like its Friend neighbours.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Reassigning any WithEvents field detaches its Handles-bound methods from the old object and
    ''' attaches them to the new one, and setting it to Nothing leaves those methods unbound.
    ''' </summary>
    Friend WithEvents DeleteDuplicateScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colChar As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLocations As System.Windows.Forms.ColumnHeader
    Friend WithEvents colItems As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The fields from here through ctxChapToggleType are a context menu and the items, including a
    ''' separator, that it may contain.
    ''' </summary>
    Friend WithEvents ctxChapters As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxChapNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxChapEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxChapToggleUsed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxChapToggleType As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripSplitButton raises ButtonClick for its main face separately from clicks on items
    ''' in its drop-down part.
    ''' </summary>
    Friend WithEvents tssBackupButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnuSceneList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents mnuConvYW2Scn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintWorkSched As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Five print items share one name pattern with suffixes 0 to 4. Code that picks one of them by
    ''' number must stay within that range.
    ''' </summary>
    Friend WithEvents mnuPrintOnStatus0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintOnStatus1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintOnStatus2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintOnStatus3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintOnStatus4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintSummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintSynopsis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintFullSynopsis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintScene As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintSceneCards As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintLocationList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintChar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintItemList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadProj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenRecent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveProj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseProject As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declared as a ToolStripSeparator, as are pbart and pbarm, so it draws a divider line and
    ''' holds no value or text of its own.
    ''' </summary>
    Friend WithEvents pbarcreatetext As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNewProj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectGen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbart As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pbarm As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExportProj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportHTML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCombineFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddNewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each of these three context menus is paired with one item declared on the line after it.
    ''' </summary>
    Friend WithEvents ctxListProjectChar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewCharToProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxListProjectLoc As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewLocationToProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxListProjectItem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewItemToProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForBETAVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread and only while Enabled is True.
    ''' </summary>
    Friend WithEvents TimerFillCharlist As System.Windows.Forms.Timer
    Friend WithEvents mnuSceneGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SynopsisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintAllNotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintScenesPerItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintScenesPerLocationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintScenesPerCharacterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteOrphanScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Numbered like a designer default, unlike the named columns colChar, colLocations and
    ''' colItems.
    ''' </summary>
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TriggerErrorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSettingsFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetReportWidthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomaticallyAddItemsToScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomaticallyAddLocationsToScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomaticallyAddCharactersToScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToRTFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToYWriter5FormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintsScenesPerTagToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintCharactersPerTagToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintLocationsPerTagToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintItemsPerTagToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreAutobackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveFormattingFromAllScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintSceneListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SimonLordeliaOnTwitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents READTHISFIRSTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents YWriterAndroidComingSoonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutNoteBar As System.Windows.Forms.TableLayoutPanel

    ''' <summary>
    ''' A Const is substituted at compile time, so changing 12 affects every use in this class only
    ''' after a rebuild.
    ''' </summary>
    Private Const MAXRECENT As Integer = 12

    ''' <summary>
    ''' Nothing until assigned. Any member access through it before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private cProject As yW5Lib.clsProject

    ''' <summary>
    ''' An Integer starts at 0 and overflows past 2,147,483,647 under VB's default checked
    ''' arithmetic.
    ''' </summary>
    Private TotalWords As Integer
    ''' <summary>
    ''' Nothing until assigned, like the other object fields here.
    ''' </summary>
    Private cUploader As FTPUpload.clsMain
    ''' <summary>
    ''' Quitting and SuppressUpdate both start False, because nothing in this declaration sets them.
    ''' </summary>
    Private Quitting As Boolean
    Private SuppressUpdate As Boolean
    ''' <summary>
    ''' Holds a form reference that stays Nothing until a value is assigned to it.
    ''' </summary>
    Private Splash As Lorbeto.frmSplash

    ''' <summary>
    ''' The six Dragging flags are independent Booleans that start False. Nothing in their types
    ''' stops more than one being True at once, so any exclusivity has to be kept by the code that
    ''' sets them.
    ''' </summary>
    Private DraggingScene As Boolean
    Private DraggingChapter As Boolean

    Private DraggingChar As Boolean
    Private DraggingItems As Boolean
    Private DraggingLoc As Boolean
    Private DraggingNote As Boolean

    ''' <summary>
    ''' Starts at 0 when the form is created.
    ''' </summary>
    Private SearchLoc As Integer
    ''' <summary>
    ''' In VB.NET one As clause types both names, so CaseSensitive and UseRegex are each Boolean and
    ''' start False.
    ''' </summary>
    Private CaseSensitive, UseRegex As Boolean
End Class
