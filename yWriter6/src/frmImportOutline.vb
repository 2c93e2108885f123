''' <summary>
''' A dialog that parses a pasted outline of lines tagged [chapter], [scene] or [desc] into a
''' preview tree and lets the user accept it only after a preview with no errors. Editing the text
''' disables OK and clears the preview flag, so every change needs a new preview. Cancelled tells
''' the caller the outcome: Cancel or a user close without OK sets it true, and OK sets it false.
''' </summary>
Public Class frmImportOutline
    ''' <summary>
    ''' True only after a Preview run that found no errors; each text change resets it.
    ''' </summary>
    Dim DidPreview As Boolean
    Public Cancelled As Boolean

    Private Sub txtMain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMain.TextChanged
        cmdOkay.Enabled = False
        DidPreview = False
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Cancelled = True
        Close()
    End Sub

    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        Preview()
    End Sub

    Private Sub cmdOkay_Click(sender As Object, e As EventArgs) Handles cmdOkay.Click

        ' This also blocks OK after a preview that reported errors, because DidPreview stays false
        ' then.
        If Not DidPreview Then
            MsgBox("You must preview your outline before applying it to the project")
            Exit Sub
        End If

        Cancelled = False
        DialogResult = DialogResult.OK

    End Sub

    Private Sub Preview()

        listErrors.Items.Clear()

        TreeView1.Nodes.Clear()
        Dim sText As String = txtMain.Text

        ' Text with at least one bracket of either kind passes this check; the per-line tag checks
        ' below catch everything else.
        If Not sText.Contains("[") And Not sText.Contains("]") Then
            MsgBox("Invalid outline. Please see the instructions on the Help tab")
            Exit Sub
        End If

        sText = SJVars.clsShared.cText.CRLF2LF(sText)
        Dim Rows() As String = Split(sText, vbLf)

        Dim ChapterNode As TreeNode = Nothing
        Dim ProjectNode As TreeNode = TreeView1.Nodes.Add("Project")
        Dim NewNode As TreeNode = ProjectNode
        Dim FoundChapter As Boolean
        For Each sLine As String In Rows
            If sLine.Trim <> "" Then
                ' Tags match case-insensitively, so "[Chapter] Intro" gives a chapter named
                ' "Intro"; Replace with count -1 removes every copy of the tag.
                If sLine.ToLower.StartsWith("[chapter]") Then
                    ChapterNode = ProjectNode.Nodes.Add(Replace(sLine, "[chapter]", "", 1, -1, CompareMethod.Text).Trim)
                    ' Tag holds the description, empty until a [desc] line follows.
                    ChapterNode.Tag = ""
                    NewNode = ChapterNode
                    FoundChapter = True
                ElseIf sLine.ToLower.StartsWith("[scene]") Then
                    If Not FoundChapter Then
                        listErrors.Items.Add("[scene] appeared before first chapter")
                    Else
                        ' Scenes attach to NewNode, the latest chapter, while ChapterNode now
                        ' points at the scene so a following [desc] lands on it.
                        ChapterNode = NewNode.Nodes.Add(Replace(sLine, "[scene]", "", 1, -1, CompareMethod.Text).Trim)
                        ChapterNode.Tag = ""
                    End If
                ElseIf sLine.ToLower.StartsWith("[desc]") Then
                    ' ChapterNode is Nothing before any chapter, so setting Tag throws and the
                    ' catch reports the error.
                    Try
                        ChapterNode.Tag = Replace(sLine, "[desc]", "", 1, -1, CompareMethod.Text).Trim
                    Catch ex As Exception
                        listErrors.Items.Add("[desc] line appeared before first chapter")
                    End Try
                Else
                    listErrors.Items.Add("Line does not start with [chapter] or [scene] or [desc]:")
                    listErrors.Items.Add(sLine)
                End If
            End If
        Next

        ' Any error keeps OK disabled and leaves the tree collapsed.
        If listErrors.Items.Count > 0 Then
            MsgBox(listErrors.Items.Count & " error(s) in your outline. See the Errors tab for details.")
        Else
            TreeView1.ExpandAll()
            Me.DidPreview = True
            cmdOkay.Enabled = True
        End If
    End Sub

    Private Sub TreeView1_NodeMouseClick(sender As Object, e As Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Try
            txtDesc.Text = e.Node.Tag
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmImportOutline_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a user close other than OK counts as cancelling; other closes leave Cancelled unchanged.
        If e.CloseReason = CloseReason.UserClosing AndAlso DialogResult <> DialogResult.OK Then
            Me.Cancelled = True
        End If
    End Sub
End Class
