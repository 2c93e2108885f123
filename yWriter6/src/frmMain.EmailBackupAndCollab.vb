' Collects the main form's menu handlers for several tasks: importing an outline as chapters and
' scenes, duplicating scenes, exporting, registration, editing variables, emailing a backup, and
' starting or joining a network server. The handlers share the form-level cProject, cSettings,
' cServers and cLog objects. Many of them catch exceptions and pass them to cLog.AddAction rather
' than showing them to the user. The email backup relies on two earlier steps: the server saved by
' the SMTP configuration handler, read as entry 1, and the EmailBackupAddr setting kept by
' ConfigureEmail. DisplaySpecificScene raises SuppressUpdate while it selects a chapter in code,
' then selects the chosen scene itself.
Imports System.IO
Imports Lorbeto
Imports Lorbeto.App
Imports TaldeFen
Imports SJVars.clsShared

Partial Friend Class frmMain
  Inherits System.Windows.Forms.Form

  Private Enum eCopyWhat
    eSelected
    eChapters
    eAll
  End Enum

  ''' <summary>
  ''' Reads the outline dialog's tree, whose single root has one child per chapter and one
  ''' grandchild per scene. It adds those chapters and scenes to cProject in tree order, and each
  ''' node's Tag supplies the description text.
  ''' </summary>
  Private Sub ApplyOutlineToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ApplyOutlineToolStripMenuItem.Click

    Dim cForm As New frmImportOutline
    Dim bCancel As Boolean
    Dim cScene As yW5Lib.clsScene
    Dim cChapter As yW5Lib.clsChapter
    Dim nCount As Integer = 0
    Dim nChapterID As Integer
    Dim tNode As TreeNode = Nothing

    Try
      cForm.ShowDialog()
      bCancel = cForm.Cancelled
      If bCancel = False Then
        tNode = cForm.TreeView1.Nodes(0)

        'For each chapter in the outline, create a new chapter
        'and add a child scene for each subnode inset in the outline
        Dim tChNode As TreeNode
        ' The loop counter is 1-based, so it is shifted down by one for the 0-based Nodes index.
        ' For example, counter 1 reads Nodes(0).
        For intCh = 1 To tNode.Nodes.Count
          tChNode = tNode.Nodes(intCh - 1)
          cChapter = New yW5Lib.clsChapter
          cChapter.Title = tChNode.Text
          cChapter.DescText = tChNode.Tag
          cProject.AddChapter(cChapter)
          ' The chapter ID is read only after AddChapter, so each scene is linked to the ID the
          ' chapter holds once it is in the project.
          nChapterID = cChapter.ID
          Dim ChildNode As TreeNode
          For Each ChildNode In tChNode.Nodes
            nCount += 1
            cScene = New yW5Lib.clsScene
            ' The new scene takes the project's V6 flag before it is added, so it matches the
            ' format of the project it joins.
            cScene.V6 = cProject.V6File
            cScene.Title = ChildNode.Text
            cScene.DescText = ChildNode.Tag
            cProject.AddSceneToProjectAndChapter(cScene, nChapterID)
          Next
        Next
      End If

      ' If the dialog was cancelled, tNode is still Nothing, so building this message raises an
      ' error. The inner Catch drops that error, and no message appears.
      Try
        MsgBox("Added " & tNode.Nodes.Count & " chapters and " & nCount & " scenes.")
      Catch ex As Exception

      End Try

    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
      Exit Sub
    End Try


  End Sub

  ''' <summary>
  ''' Recounts every scene first and only then calls cProject.Wordcount. The project total is
  ''' therefore built from fresh per-scene counts before the progress display is refreshed.
  ''' </summary>
  Private Sub ForceWordcountToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ForceWordcountToolStripMenuItem.Click

    Dim cScene As yW5Lib.clsScene
    Try
      cSubs.BusyMouse()
      For Each cScene In cProject.Scenes
        cScene.ForceWordcount()
      Next
      cProject.Wordcount()
      DisplayProgressive(True)
      cSubs.NormalMouse()
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
      Exit Sub
    End Try

  End Sub

  Private Sub OpenContainingFolderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenContainingFolderToolStripMenuItem.Click

    Try
      ' Opens the RTF5 subfolder of the project path, not the project folder itself.
      cFile.RunFile(IO.Path.Combine(cProject.ProjectPath(), "RTF5"))
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
      Exit Sub
    End Try

  End Sub

  ''' <summary>
  ''' For each selected list item, it copies the scene whose ID is stored in the item's Tag. It then
  ''' writes the copy's text to a new RTF file and collects it. A second loop adds the collected
  ''' copies to their chapters.
  ''' </summary>
  Private Sub DuplicateThisSceneToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DuplicateThisSceneToolStripMenuItem.Click

    Dim lstCopies As New Collection
    Dim cScene As New yW5Lib.clsScene
    Dim lstItem As ListViewItem
    For Each lstItem In ListScenes.SelectedItems
      Try
        cProject.SceneByID(CType(lstItem.Tag, Integer)).CloneTo(cScene)
        ' The ID is cleared so the copy does not carry the source scene's ID. The new RTF file is
        ' also forced and saved before the copy is added.
        cScene.ID = 0
        cScene.ForceNewRTFFile()
        cScene.SaveRTFV5(cProject.ProjectPath())
        ' Raising SortOrder by 100 places the copy after its source when scenes are ordered by
        ' this value. For example, a source at 300 gives a copy at 400.
        cScene.SortOrder += 100
        lstCopies.Add(cScene)
      Catch ex As Exception
        cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
      End Try
    Next

    For Each cScene In lstCopies
      cProject.AddSceneToProjectAndChapter(cScene, cScene.BelongsToChID)
    Next

  End Sub

  ''' <summary>
  ''' The two Boolean arguments choose the chapter-based RTF export.
  ''' </summary>
  Private Sub tsmExportRTFChapters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmExportRTFChapters.Click

    Dim cExp As New clsExportToRTF

    cExp.ExportToRTF(cProject, True, False)

  End Sub

  Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
    Dim frmReg As New Lorbeto.frmReg(cLog, cSettings, "YW6", ProgName)
    frmReg.ShowDialog()
    ' Registration is re-read from the settings after the dialog closes, so Registered reflects
    ' whatever the dialog stored.
    CheckReg()
    If Registered = True Then
      cLog.LogEvent("Registered to " & RegName, False)
    End If
  End Sub

  ''' <summary>
  ''' Resets the registration fields, then fills them by decrypting the stored name and serial. If
  ''' decryption fails, they stay empty. The pair counts as registered if it passes the YW5 check
  ''' or, failing that, the YW6 check. The window title is refreshed in every case.
  ''' </summary>
  Private Sub CheckReg()
    RegName = ""
    RegSerial = ""
    Registered = False
    Try
      RegName = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegName", ""))
      RegSerial = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegSer", ""))
    Catch Ex As Exception
      cLog.AddAction(Ex, Reflection.MethodBase.GetCurrentMethod)
    End Try
    Try
      If cReg.PassedReg("YW5", RegName, RegSerial) = True Then
        Registered = True
      End If
      If Not Registered Then
        If cReg.PassedReg("YW6", RegName, RegSerial) = True Then
          Registered = True
        End If
      End If
    Catch Ex As Exception
      cLog.AddAction(Ex, Reflection.MethodBase.GetCurrentMethod)
    End Try
    UpdateWindowTitle()
  End Sub

  'Displays a scene in the correct chapter and selects it
  Private Sub DisplaySpecificScene(ByVal ScID As Integer)

    Dim cScene As yW5Lib.clsScene
    cScene = cProject.SceneByID(ScID)
    Dim sKey As String

    ' An ID of -1 from SceneByID is treated as "no such scene", and nothing is selected.
    If Not cScene.ID = -1 Then
      'Select the chapter
      sKey = cScene.BelongsToChID
      If ListChapters.Items.ContainsKey(sKey) = True Then
        'Stop item selection from loading text in again.
        'We are going to set the scene selection manually
        Dim l As ListViewItem
        For Each l In ListChapters.Items
          l.Selected = False
        Next
        SuppressUpdate = True
        ListChapters.Items(sKey).Selected = True
        'Set focused item - sets the selection bar
        'when not focused (i.e. in the chapterslist)
        ListChapters.FocusedItem = ListChapters.Items(sKey)
        DisplayFocusedChapter()
        ' SuppressUpdate is cleared before SelectScene, so the scene selection loads its text
        ' normally.
        SuppressUpdate = False
        'Now select the scene
        SelectScene(ScID)
      End If
    End If

  End Sub

  Private Sub ProjectVariablesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProjectVariablesToolStripMenuItem.Click

    'Edit project settings on demand (not on save)
    If cProject.IsEmpty = True Then Exit Sub
    Dim frmVars As New frmEditVariables
    frmVars.DisplayVar(cProject.cVars, "Project variables")
    frmVars.ShowDialog()

  End Sub

  Private Sub GlobalVariablesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GlobalVariablesToolStripMenuItem.Click
    Dim frmVars As New frmEditVariables
    ' The global variables are written back to GLOBALS_FILE as XML straight after the dialog
    ' closes, whether or not anything changed.
    frmVars.DisplayVar(cVarsGlobal, "Global variables")
    frmVars.ShowDialog()
    'Save immediately
    Try
      Dim sbVars As New Text.StringBuilder
      cVarsGlobal.WriteXML(sbVars)
      cFile.WriteTextFile(GLOBALS_FILE, sbVars.ToString, False)
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Private Sub tabSceneGoals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabSceneGoals.Click

  End Sub

  Private Sub ConfigureSMTPServerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureSMTPServerToolStripMenuItem.Click

    'Add server
    Try
      Dim cNewServ As clsServer
      ' Only one server is edited here. Entry 1 is changed in place when it exists, and it is the
      ' same entry the email backup sends through.
      If cServers.Servers.Count > 0 Then
        cNewServ = cServers.Servers.Item(1)
      Else
        cNewServ = New clsServer
      End If
      Dim cForm As New frmEditServer
      cForm.DataToForm(cNewServ, False)
      cForm.ShowDialog()
      ' AddReplace and SaveServers run only when the dialog was not cancelled, so a cancelled edit
      ' of a new server is never stored.
      If Not cForm.Cancelled Then
        cServers.AddReplace(cNewServ)
        cServers.SaveServers()
      End If
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try

  End Sub

  Private Sub ConfigureRecipientEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureRecipientEmailToolStripMenuItem.Click
    ConfigureEmail()
  End Sub

  ''' <summary>
  ''' Returns True only when a non-empty address containing "@" is entered and saved. An input
  ''' without "@" shows a message and returns False, with the setting unchanged.
  ''' </summary>
  Private Function ConfigureEmail() As Boolean
    Dim sEmail As String = cSettings.sGet("EmailBackupAddr", "")
    Dim sNewEmail As String = InputBox("Enter the email address to send your backup to", "Email Backup", sEmail)
    If Not sNewEmail.Contains("@") Then
      MsgBox("Email address must contain @")
      Exit Function
    End If
    If sNewEmail <> "" Then
      ConfigureEmail = True
      cSettings.sSet("EmailBackupAddr", sNewEmail)
    End If
  End Function

  ''' <summary>
  ''' The steps run in a fixed order: check the server and address, save the project, make a full
  ''' backup, connect, then send. Each step runs only if the one before it succeeded. DoEvents after
  ''' each status change lets the status bar repaint during the long steps.
  ''' </summary>
  Private Sub BackupToEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupToEmailToolStripMenuItem.Click
    If cServers.Servers.Count = 0 Then
      MsgBox("Please set up a mail server first")
      Exit Sub
    End If
    Dim sEmail As String = cSettings.sGet("EmailBackupAddr", "")
    If sEmail = "" Then
      If ConfigureEmail() = False Then
        Exit Sub
      End If
      sEmail = cSettings.sGet("EmailBackupAddr", "")
    End If
    ' This check needs both "@" and "." in the address. ConfigureEmail only requires "@", so an
    ' address it accepts can still be rejected here.
    If sEmail.Contains("@") = False Or sEmail.Contains(".") = False Then
      MsgBox("Email addresses must contain @ and .")
      Exit Sub
    End If
    If cProject.NotBlank() = True Then
      If SaveProject(False) = True Then
        tssStatus.Text = "Performing full backup"
        cDelay.DoEvents()

        If cProject.BackupProject(True) = True Then
          tssStatus.Text = "Connecting to server"
          cDelay.DoEvents()

          Dim cMail As New SMTPSSL.clsSMTPWithSSL
          Dim cMessage As New clsMessage
          Dim cServ As clsServer = cServers.Servers.Item(1)
          ' Sender and recipient are the same configured address, so the backup is mailed to the
          ' user's own mailbox.
          cMessage.Sender = sEmail
          cMessage.To_Email = sEmail
          'add attachment
          cMessage.AddAttachment(cProject.TodaysBackupFilename(True))
          cMessage.Subject = "yWriter6 emailed backup of " & cProject.Title & " sent " & Now()
          cMessage.MessageBody = "Autobackup of " & cProject.Title & " by " & cProject.AuthorName & " sent " & Now()
          'send
          If cMail.Connect(cServ) = True Then 'login
            tssStatus.Text = "Sending email"
            cDelay.DoEvents()
            If cMail.SendEmail(cMessage) = True Then
              tssStatus.Text = "Email sent"
            Else
              MsgBox("Unable to send email")
            End If
          Else
            MsgBox("Unable to connect to mail server")
          End If
        End If
      End If
    End If
  End Sub

  Private Sub ToEbooktoChaptersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToEbooktoChaptersToolStripMenuItem.Click
    Dim cExp As New clsExportToEbook
    ' PrintProgress is attached to a new exporter on each click, so it receives only that export's
    ' progress. When the export returns, the progress bar is hidden.
    AddHandler cExp.Progress, AddressOf PrintProgress
    cExp.ExportToEbook(cProject, False, True, True)
    tssProgress.Visible = False
    tssPrintProgress.Text = "Export Done"
    cDelay.DoEvents()
  End Sub

  Private Sub ListScenes_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListScenes.MouseClick
    If e.Button = Windows.Forms.MouseButtons.Right Then
      ' The console message is written only when cOSInfo.IsWine reports True. Otherwise the right
      ' click does nothing here.
      If cOSInfo.IsWine Then
        Console.WriteLine("Right mouse clicked on list - should open ctxScenes now")
      End If
    End If
  End Sub

  Private Sub frmMain_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
    If e.Button = Windows.Forms.MouseButtons.Right Then
      If cOSInfo.IsWine Then
        Console.WriteLine("Right mouse clicked on form")
      End If
    End If
  End Sub

  Private Sub EditCustomExportersToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditCustomExportersToolStripMenuItem.Click
    Dim cForm As New frmPresets(cProject)
    cForm.ShowDialog()
  End Sub

  Private Sub ConfigureAlternativeBackupFolderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ConfigureAlternativeBackupFolderToolStripMenuItem.Click
    ' The setting key ends in the computer name, so each machine keeps its own alternative folder.
    ' An empty answer leaves the stored folder unchanged.
    Dim strPre As String = cSettings.sGet("AltBackupFolder_" & ComputerName(), "")
    Dim strNew As String = InputBox("Please specify your alternate backup folder", "Alternative Backup Folder", strPre)
    If strNew <> "" Then
      cSettings.sSet("AltBackupFolder_" & ComputerName(), strNew)
    End If
  End Sub

  Private Sub StartServerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StartServerToolStripMenuItem.Click
    ' A port of 0, the default when no ServerPort is stored, means unset, and the server is not
    ' started.
    Dim nPort As Integer = cSettings.sGet("ServerPort", 0)
    If nPort = 0 Then
      MsgBox("You must set the server port first, in Project Settings")
      Exit Sub
    End If
    Server = New WelvoTix.clsNetHost
    Server.StartServer(nPort)
    ' The Start and Stop menu items are toggled so that only one of them can be used at a time.
    StartServerToolStripMenuItem.Enabled = False
    StopServerToolStripMenuItem.Enabled = True
  End Sub

  Private Sub StopServerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StopServerToolStripMenuItem.Click
    If Server IsNot Nothing Then
      Server.StopServer()
      ' Server is cleared after stopping, so a later Start creates a new host object.
      Server = Nothing
    End If
    StartServerToolStripMenuItem.Enabled = True
    StopServerToolStripMenuItem.Enabled = False
  End Sub

  Private Sub ConnectToServerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ConnectToServerToolStripMenuItem.Click
    ' The client joins the server named in Client Setup with the login kept there.
    Try
      Client = New WelvoTix.clsNetClient
      If Client.JoinServer() Then tssStatus.Text = "Connected to server"
    Catch ex As Exception
      ' Connection failures are shown in the status bar with the exception text, not written to
      ' the log.
      tssStatus.Text = "Unable to connect to server: " & ex.Message
    End Try
  End Sub

  Private Sub CollaborationToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CollaborationToolStripMenuItem.Click

  End Sub

  Private Sub mnuChooseLang_Click(sender As System.Object, e As System.EventArgs) Handles mnuChooseLang.Click

  End Sub

  Private Sub SaveAsYw6ProjectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveAsYw6ProjectToolStripMenuItem.Click
    If cProject.IsEmpty Then
      Exit Sub
    End If
    If MsgBox("This will save your current project in yw6 format. Are you sure?", vbYesNo) = vbNo Then
      Exit Sub
    End If
    'SAVE current view first
    SaveProject(True)

    If Not cProject.V6File Then
      ' The current file is unlocked before the conversion. Then every scene is converted to
      ' markup and V6File is set, so the second save writes the project in the new format.
      cProject.UnLockProject(cProject.FileWithPath)
      Dim cScene As yW5Lib.clsScene
      For Each cScene In cProject.Scenes
        cScene.ForceConvertToMarkup()
      Next
      cProject.V6File = True
      SaveProject(True)
      ' The status bar shows the file path as read after the second save, and the message that
      ' follows says changes now go to that new file.
      tssStatus.Text = cProject.FileWithPath()
      MsgBox("Your project is now stored in yw6 format. Any changes you make to your project will now be stored in the new file, not your original ywriter5 project.")
    Else
      MsgBox("This is already a yw6 project")
    End If
  End Sub

  Private Sub txtBody_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtBody.TextChanged

  End Sub

  Private Sub ToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles ImportWIPToV6.Click
    ImportWork(True)
  End Sub

  Private Sub ToolStripMenuItem1_Click_1(sender As System.Object, e As System.EventArgs) Handles CreateEmptyV6.Click
    NewProj(True)
  End Sub

  Private Sub WhatIsThisMenuForToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WhatIsThisMenuForToolStripMenuItem.Click
    MsgBox("These options are for creating/exporting projects in the new yw6 format, which is compatible with yWriter Android and iOS.")
  End Sub

  Private Sub YWriterAndroidComingSoonToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles YWriterAndroidComingSoonToolStripMenuItem.Click
    cWWW.WebSiteVisit("http://www.authortools.example/yWriterAndroid.html")
  End Sub
End Class
