Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents txtChapterDesc As RichTextBox
    Public WithEvents txtDesc As RichTextBox
    Public WithEvents txtBody As RichTextBox
    Public WithEvents ListChar0Col1 As ColumnHeader
    Public WithEvents ListChar0Col2 As ColumnHeader
    Public WithEvents ListCharUsed As ListView
    Public WithEvents ListCharCol1 As ColumnHeader
    Public WithEvents ListCharCol2 As ColumnHeader
    Public WithEvents ListCharAll As ListView
    Public WithEvents txtConflict As TextBox
    Public WithEvents txtOutcome As TextBox
    Public WithEvents txtGoal As TextBox
    Public WithEvents lblGoal As Label
    Public WithEvents lblConflict As Label
    Public WithEvents lblOutcome As Label
    Public WithEvents txtSceneNotes As RichTextBox
    Public WithEvents txtSceneTitle As TextBox
    Public WithEvents __ListLoc_0_ColumnHeader_1 As ColumnHeader
    Public WithEvents ListLocUsed As ListView
    Public WithEvents __ListLoc_1_ColumnHeader_1 As ColumnHeader
    Public WithEvents ListLocAll As ListView
    Public WithEvents __ListItems_0_ColumnHeader_1 As ColumnHeader
    Public WithEvents ListItemsUsed As ListView
    Public WithEvents __ListItems_1_ColumnHeader_1 As ColumnHeader
    Public WithEvents ListItemsAll As ListView
    Public WithEvents colVP As ColumnHeader
    Public WithEvents colWords As ColumnHeader
    Public WithEvents colScene As ColumnHeader
    Public WithEvents colStatus As ColumnHeader
    Public WithEvents colAR As ColumnHeader
    Public WithEvents colFilename As ColumnHeader
    Public WithEvents colLetters As ColumnHeader
    Public WithEvents ListScenes As ListView
    Public WithEvents TimerUpdate As Timer
    Public WithEvents ImageList2 As ImageList
End Class
