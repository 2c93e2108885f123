' Shows a project's automatic backups. On load, the subfolders of the backup folder are added
' under an AutoBackups root node in the tree. Clicking a folder lists its loose .rtf backups and
' the entries of its SequentialSceneBackups.zip. Selecting a list item loads that file or zip
' entry into a read-only rich text box. Each item's Tag holds its full path, where a leading
' asterisk marks a zip entry, and the Suppress flag stops list selection from loading files while
' the list is rebuilt.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports SJVars.clsShared
Imports SJZip

Friend Class frmBackupViewer
	Inherits System.Windows.Forms.Form

    Private cProject As yW5Lib.clsProject
    ''' <summary>
    ''' True while FillSelectedFiles rebuilds the list, so ListView1_SelectedIndexChanged ignores
    ''' the selection changes that clearing and adding items raise.
    ''' </summary>
    Private Suppress As Boolean
    Public Sub New(ByRef ProjectClass As yW5Lib.clsProject)
        MyBase.New()
        InitializeComponent()
        cProject = ProjectClass
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
        Lorbeto.cDelay.DoEvents()
    End Sub

    Private Sub frmBackupViewer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Errors are logged and execution resumes at the next statement rather than ending the
        ' load.
        On Error GoTo ErrHandler
        Me.Icon = My.Resources.yWriter5_Ico
        If cLang.CurrentLanguage <> "English" Then
            cLang.TranslateForm(Me)
        End If

        'Fill folders
        Dim ColFolders As New Collection, FolderName As String
        cFile.FillFolders(cProject.AutobackupsFolder, ColFolders)
        If ColFolders.Count = 0 Then Exit Sub

        ' FillSelectedFiles lists nothing when the clicked node's text equals "autobackups", so
        ' clicking this root only clears the list.
        TreeView1.Nodes.Add("AutoBackups")

        For Each FolderName In ColFolders
            TreeView1.Nodes(0).Nodes.Add(FolderName)
        Next
        TreeView1.Nodes(0).Expand()

        cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))
        Exit Sub
ErrHandler:
        cLog.AddAction(Err, MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub FillSelectedFiles(ByRef ClickedNode As TreeNode)
        On Error GoTo ErrHandler
        Suppress = True
        Dim ColFiles As New Collection
        Dim FolderName As String = ClickedNode.Text

        ListView1.Items.Clear()
        If cText.StringsEqual(FolderName, "autobackups") Then
            Exit Sub
        End If

        Dim SearchFolder As String = IO.Path.Combine(cProject.AutobackupsFolder, FolderName)
        cFile.FillFiles(SearchFolder, "*.rtf", ColFiles)
        Dim File As String
        For Each File In ColFiles
            AddToList(File, SearchFolder)
        Next

        Dim ZipList As New clsList
        Dim ZipFiles As Collection = ZipList.ListFilesInZip(IO.Path.Combine(SearchFolder, "SequentialSceneBackups.zip"))
        For Each File In ZipFiles
            ' Zip entries come after the loose .rtf files, and the asterisk in front of the folder
            ' path tells DisplaySelectedItem to read them from the zip rather than from disk.
            AddToList(File, String.Concat("*", SearchFolder))
        Next

        Lorbeto.cDelay.DoEvents()
        Suppress = False

        Exit Sub
ErrHandler:
        cLog.AddAction(Err, MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub AddToList(ByVal Filename As String, ByVal BackupPath As String)
        '00001 Sc000001 4448 Intro.rtf
        Filename = cFile.FileOnly(Filename)

        ' The name needs at least three spaces, because with none InStr returns 0 and Left gets a
        ' negative length. For the sample name, the first token "00001" gives Position 1 and Words
        ' becomes the second token "Sc000001".
        Dim Position As Integer = CType(Replace(Strings.Left(Filename, InStr(Filename, " ") - 1), "Sc", ""), Integer)
        Dim Words As String = Mid(Filename, InStr(Filename, " ") + 1)
        Words = Strings.Left(Words, InStr(Words, " ") - 1)
        Dim SceneTitle As String = cFile.FileWithoutExt(Filename)
        ' For the sample, the last space-separated part "Intro" becomes ChapterTitle "Intro.rtf".
        Dim ChapterTitle As String = Mid(SceneTitle, InStrRev(SceneTitle, " ") + 1).Trim
        ChapterTitle &= ".rtf"
        Dim Example As String = Mid(Filename, InStr(Filename, " ") + 1)
        ' Two steps past the first and second spaces leave "4448 Intro.rtf", and cutting at the
        ' last space gives "4448".
        Example = Mid(Example, InStr(Example, " ") + 1) : Example = Strings.Left(Example, InStrRev(Example, " ") - 1).Trim

        With ListView1.Items.Add(Words)
            .SubItems.Add(Example)
            .SubItems.Add(ChapterTitle)
            ' Combining the asterisk-prefixed folder keeps the marker at the front of the Tag.
            .Tag = IO.Path.Combine(BackupPath, Filename)
        End With
    End Sub

    Private Sub TreeView1_NodeClick(ByVal eventSender As Object, ByVal eventArgs As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Dim Node As TreeNode = eventArgs.Node
        RichTextBox1.Clear()
        FillSelectedFiles(Node)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView1.SelectedIndexChanged
        On Error GoTo ErrHandler
        If Suppress Then Exit Sub
        If ListView1.FocusedItem Is Nothing Then Exit Sub

        DisplaySelectedItem()
        Exit Sub
ErrHandler:
        cLog.AddAction(Err, MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub DisplaySelectedItem()
        Dim FullFilename As String = "", Contents As String = ""
        FullFilename = ListView1.FocusedItem.Tag

        If FullFilename.StartsWith("*") Then
            ' With the marker removed, the path's folder part is the backup folder that holds
            ' SequentialSceneBackups.zip, and its file part is the entry name.
            FullFilename = FullFilename.Substring(1)
            Try
                Dim ZipFilename As String = IO.Path.Combine(cFile.PathOnly(FullFilename), "SequentialSceneBackups.zip")
                Dim oUnZip As New SJZip.clsUnzipToString
                Contents = oUnZip.UnzipToString(ZipFilename, cFile.FileOnly(FullFilename))
            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            End Try
        Else
            Try
                cFile.LoadTextFile(FullFilename, Contents, False)
            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            End Try
        End If

        Try
            ' Setting Rtf throws when the contents are not valid RTF, so the fallback shows them
            ' as plain text.
            RichTextBox1.Rtf = Contents
        Catch ex As Exception
            RichTextBox1.Text = Contents
        End Try

        If RichTextBox1.Text.Trim() = "" Then RichTextBox1.Text = "This file is empty"
        RichTextBox1.ReadOnly = True
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
    End Sub

End Class
