Partial Class frmEditor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal [Disposing] As Boolean)
        If [Disposing] AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose([Disposing])
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Public WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSaveAndExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbar1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNewScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInsertScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbar12 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPrintScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents scnsplit As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSplitScene0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSplitScene1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSplitScene2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSplitSceneCustom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarsplit As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuTop20 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbaryb As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuyBook As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBarCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBarPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarPaste As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindNext As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindPrev As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuReplace As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSelectFont As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMarkKnownChar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInstallDictionary As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCheckNow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuClear As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpellingOn As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpellMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWritingTips As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TimerWC As System.Windows.Forms.Timer
    Public WithEvents TimerBackup As System.Windows.Forms.Timer
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents TimerExit As System.Windows.Forms.Timer
	Public WithEvents txtMain As System.Windows.Forms.RichTextBox
End Class
