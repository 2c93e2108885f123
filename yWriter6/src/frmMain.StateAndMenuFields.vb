' Holds the main form's private state for scene selection, search progress, highlight areas and
' exit behaviour, together with the constructor, disposal and the Search, Chapters and Scene menu
' items declared WithEvents. The constructor must call InitializeComponent before any menu field
' is used, because the designer-generated setup is what creates and wires these items. The search
' fields persist between calls, so each find can continue from where the previous one stopped.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    'Declarations for classes that are not used by other forms
    Private cXml As New BelroZa.XMLClasses.clsXml
    Private cFill As New clsFillList
    ''' <summary>
    ''' Both collections are created with the form, so code can add to them without a Nothing check.
    ''' </summary>
    Private colEditors As Collection = New Collection                   'holds chapter and scene editors
    Private colSpareEditors As Collection = New Collection              'holds spare editors (Dummy will be assigned if none are available)

    ''' <summary>
    ''' The displayed and selected scene are tracked separately, so they can differ; 0 is their
    ''' starting value before any scene is assigned.
    ''' </summary>
    Private mvarDisplayedSceneID As Integer = 0
    Private mvarSelectedSceneID As Integer = 0

    'Objects
    Private RTBHidden As New RichTextBox                            'RTB that is never displayed but used as a buffer

    'Vars that flag function
    Private GenEbookAndQuit As Boolean = False                      'when Autosave, do E-Book export then quit
    ''' <summary>
    ''' All three rectangles start with zero location and size, and stay so until code elsewhere
    ''' assigns a real area.
    ''' </summary>
    Private HighlightedChapter As New Rectangle(0, 0, 0, 0)
    Private HighlightedScene As New Rectangle(0, 0, 0, 0)
    Private HighlightedNote As New Rectangle(0, 0, 0, 0)
    Private RunOnExit As String = "" 'if program is to run other program on quit
    Private SearchString As String = ""
    Private SearchRegexFound As String = ""
    Private ProblemWordReplacement As String = ""
    ''' <summary>
    ''' Both search indexes start at -1, which lies outside every zero-based collection index.
    ''' </summary>
    Private SearchChapterIndex As Integer = -1
    Private SearchSceneIndex As Integer = -1
    ''' <summary>
    ''' This is a scene ID, not a position like the two indexes above, so its start value is 0
    ''' rather than -1.
    ''' </summary>
    Private SearchSceneID As Integer = 0

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this designer-style code by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, not during finalization, which is
        ' the only safe time to release managed components; components stays Nothing if the
        ' designer never created a container.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases so the form's own window and handles are always
        ' released.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' Declaring these items WithEvents lets handler methods attach through Handles clauses, and
    ''' assigning a new item to a field moves those handlers to it.
    ''' </summary>
    Public WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmdFindNext As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindPrev As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnubar3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuGlobalReplace As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarxz As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFindAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindLy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindIng As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindThen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindTurned As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindGlanced As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindMuttered As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindSuddenly As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindLooked As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPredefined As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuUDW_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUD As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents UseF3ToFindNext As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNull As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuChapterNew As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuChapterMultiNew As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditChapter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbardash As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuMarkEndBeginning As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMarkEndMiddle As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRenumber As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuChapbar As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuMarkChaptersUnused As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRemoveChapter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuChapters As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddMultiScenes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarsc1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSetAllSceneFont As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRemoveScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditChar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddCharToScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuScenesPerCharacter As System.Windows.Forms.ToolStripMenuItem
End Class
