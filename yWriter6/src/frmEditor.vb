' Declares the editor form's controls, the events it publishes and the private state it keeps.
' Controls and helpers marked WithEvents can have handler methods attached through Handles
' clauses, and assigning a new object to such a field moves those handlers to it. Nothing here is
' initialised except cPC and the constants, so every Boolean starts False, every Integer 0, every
' String Nothing, every Color Color.Empty and LastKeypress Date.MinValue. Code that reads this
' state before setting it sees those defaults.
Imports System.ComponentModel
Imports yW5Lib.clsCharacter
Imports yW5Lib.clsItem
Imports yW5Lib.clsLocation
Imports yW5Lib.clsScene

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Because these are WithEvents fields, replacing a control instance at run time detaches
    ''' handlers from the old control and attaches them to the new one automatically.
    ''' </summary>
    Friend WithEvents tsbCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAddListItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbLeftAlign As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAlignRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAlignCentre As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssSpeed As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TimerSpeed As System.Windows.Forms.Timer
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PanelExportCondAll As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PanelSpecificExportOpts As System.Windows.Forms.Panel
    Friend WithEvents chkWhenHTML As System.Windows.Forms.CheckBox
    Friend WithEvents chkWhenText As System.Windows.Forms.CheckBox
    Friend WithEvents chkWhenRTF As System.Windows.Forms.CheckBox
    Friend WithEvents chkWhenLatex As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optConditions As System.Windows.Forms.RadioButton
    Friend WithEvents optAlways As System.Windows.Forms.RadioButton
    Friend WithEvents SpecialCodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssClearSelectedFormatting As System.Windows.Forms.ToolStripButton
    Friend WithEvents ViewInReverseOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkWhenRTFChapters As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutMainDetails As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelMainTextPadding As System.Windows.Forms.Panel
    Friend WithEvents PanelTabs As System.Windows.Forms.Panel
    Friend WithEvents CapitaliseFirstLetterOfSentenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysCapitaliseIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabTime As System.Windows.Forms.TabPage
    Friend WithEvents tabRatings As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdComment As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Typed as Object, so member calls on it are late-bound and resolved only at run time; a
    ''' missing member fails then, not at compile time.
    ''' </summary>
    Private SpeechEngine As Object

    ''' <summary>
    ''' Created with New on the declaration, so the instance exists as soon as the form is
    ''' constructed, and its events can be handled with Handles cPC clauses.
    ''' </summary>
    Private WithEvents cPC As New clsPrintScene
    Private EditorDone As Boolean
    Private frmEditorEditorSettingsReadComplete As Boolean

    ''' <summary>
    ''' Subscribers attach with AddHandler or a WithEvents field. RaiseEvent on any of these with no
    ''' subscriber attached does nothing and raises no error.
    ''' </summary>
    Public Event Finished As FinishedEventHandler
    Public Event TriggerTiledWindows As TriggerTiledWindowsEventHandler
    Public Event TriggerUntiledWindows As TriggerUntiledWindowsEventHandler
    Public Event EditDifferentScene As EditDifferentSceneEventHandler
    Public Event CreateNewScene As CreateNewSceneEventHandler
    Public Event SettingsChanged As SettingsChangedEventHandler

    Private Initialising As Boolean

    Private Talking As Boolean

    Private DraggingChar As Boolean
    Private DraggingLocation As Boolean
    Private DraggingItem As Boolean

    Private WithDescription As Boolean
    Public Saved As Boolean

    Private CurrentIndent As Integer
    Private Const DictURL As String = "http://downloads.sourceforge.net/project/wordlist/12Dicts/5.0/12dicts-5.0.zip"
    Private CurrentPos As Integer


    Private mvarDirty As Boolean

    Private SuppressComboChange As Boolean

    ''' <summary>
    ''' Color is a structure, so this holds Color.Empty until assigned, not a visible colour.
    ''' </summary>
    Private DefaultBackgroundInk As Color

    Private LocalScID As Integer

    Private Maxed As Boolean

    ''' <summary>
    ''' Declared WithEvents but without New, so it stays Nothing until a form instance is assigned;
    ''' its handlers only fire after that assignment.
    ''' </summary>
    Private WithEvents Find As Lorbeto.frmFind
    ''' <summary>
    ''' Defaults to Nothing rather than an empty string, so string operations on it before
    ''' assignment must allow for Nothing.
    ''' </summary>
    Public CurrentSearchString As String
    Private CurrentSensitive As Boolean

    Private SequentialBackupTimer As Integer
    Private FirstBackup As Boolean

    Private Const MAXUNDO As Integer = 50
    Private SuppressSnapshot As Boolean

    Private AlreadySpellChecking As Boolean

    Private BGColour As Color
    Private FGColour As Color

    Private cProject As yW5Lib.clsProject
    ''' <summary>
    ''' Starts at Date.MinValue, so an elapsed-time calculation against it before the first
    ''' assignment gives a very large span.
    ''' </summary>
    Private LastKeypress As Date

End Class
