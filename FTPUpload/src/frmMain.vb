' Shows the sites held by cSites in a ListView and handles adding, editing and deleting them from
' the menus. Every change ends with FillSites, which rebuilds the whole list from cSites, so the
' list only shows what cSites holds at that moment. Sites are matched between the list and cSites
' by their name.
Imports Lorbeto
Imports SJVars
Friend Class frmMain

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillSites()
    End Sub

    Private Sub FillSites()
        ' Layout is paused while the list is rebuilt and resumed after the last row is added.
        ListView1.SuspendLayout()
        ListView1.Items.Clear()
        Dim m_cSite As clsSite
        ' The index is one-based, running from 1 to SiteCount; with no sites the loop does nothing
        ' and the list stays empty.
        For index As Integer = 1 To cSites.SiteCount()
            m_cSite = cSites.SiteByIndex(index)
            ' The row text is the site name, which edit and delete later pass back to cSites as
            ' the lookup key.
            With ListView1.Items.Add(m_cSite.Name)
                .SubItems.Add(m_cSite.Address)
                .SubItems.Add(m_cSite.Login)
                .SubItems.Add(m_cSite.DefaultDest)
            End With
        Next
        ListView1.ResumeLayout()
        cDelay.DoEvents()
    End Sub

    Private Sub AddSiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddSiteToolStripMenuItem.Click
        Dim frmSI As New frmSite
        frmSI.ShowDialog()
        FillSites()
    End Sub

    Private Sub OpenDataFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles tsmOpenDataFolder.Click
        clsShared.cFile.RunFile(DATAPATH)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub QuitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuitToolStripMenuItem.Click
        Me.Close()
        cDelay.DoEvents()
    End Sub

    Private Sub ViewLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles tsmViewLog.Click
        ' Pending actions are written to the log before the current log file is opened.
        clsShared.cLog.WriteActionsToLog()
        clsShared.cFile.RunFile(clsShared.cLog.CurrentLogFilename())
    End Sub

    Private Sub EditSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditSelectedToolStripMenuItem.Click
        ' Editing uses the focused item, which can differ from the selected items that delete
        ' works on.
        If ListView1.FocusedItem Is Nothing Then Exit Sub
        Dim m_key As String = ListView1.FocusedItem.Text
        Dim m_cSite As clsSite
        m_cSite = cSites.SiteByName(m_key)
        ' The site is taken out of cSites before the dialog opens, so it stays out of the list
        ' unless frmSite adds it back.
        cSites.RemoveSite(m_cSite)
        Dim frmSI As New frmSite
        frmSI.Fill(m_cSite)
        frmSI.ShowDialog()
        FillSites()
    End Sub

    Private Sub FileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileToolStripMenuItem.Click
    End Sub

    Private Sub FileToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles FileToolStripMenuItem.DropDownOpening
        If ListView1.FocusedItem Is Nothing Then
            EditSelectedToolStripMenuItem.Enabled = False
        Else
            EditSelectedToolStripMenuItem.Enabled = True
        End If
    End Sub

    Private Sub DeleteSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteSelectedToolStripMenuItem.Click
        If MsgBox("Delete all the selected sites?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim m_key As String
            ' The list is rebuilt only after this loop, so SelectedItems does not change while it
            ' is being looped over.
            For Each m_item As ListViewItem In ListView1.SelectedItems
                m_key = m_item.Text
                cSites.RemoveSite(m_key)
            Next
            FillSites()
        End If
    End Sub
End Class
