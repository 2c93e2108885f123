' Saves the whole project to disk and adds new characters, scenes, chapters, items, locations,
' notes, books and parts to it. SaveProject is the main path: it queues non-critical requests, and
' a critical save stops the save timer, makes a copy of the current file, asks for a file name if
' needed and checks that the folder can be written. It then writes scene RTF files through
' SaveSceneRTFFilesV5 (separate-file layout only), packs everything with EntireProjectAsXML and
' writes the project file, looping until it succeeds, the user cancels or an exception occurs. The
' mvarSaving flag keeps two critical saves from running at once. The Add methods put an object in
' its collection and then raise an event so the UI can react, and the handlers at the end pass
' collection events on as project events.
Option Explicit On
Option Strict On

Imports System.Text
Imports System.Windows.Forms
Imports Lorbeto

Partial Public Class clsProject

    ''' <summary>
    ''' Returns True when a non-critical request is queued or a write succeeds, and False when the
    ''' save is cancelled, another save is running or an exception is caught. Each pass of the Do
    ''' loop is one attempt: GoTo ResetVars blanks the file name so the next pass asks for a new
    ''' location, Continue Do repeats with the same name, and Exit Do ends the loop.
    ''' </summary>
    Private Function SaveProject(ByVal CriticalSave As Boolean, ByVal EmbedRTF As Boolean, ByVal V6File As Boolean) As Boolean

        ' Becomes True once ResetVars has run, so a second cancel prompt warns more strongly that
        ' data will be lost.
        Dim blnRetrying As Boolean = False

        Dim blnResult As Boolean
        Dim strXML As String
        Dim strPath As String
        Dim ScenesSaved As Boolean
        Dim blnGetOutputName As Boolean

        Dim DialogueMsg As String

        Dim strTestFile As String

        ' A non-critical save writes nothing: it adds the token to colSaveTokens and reports
        ' success. The tokens are cleared after a critical save leaves its loop.
        If CriticalSave = False Then
            colSaveTokens.Add(strSaveToken)
            Return True
        ElseIf mvarSaving = True Then
            SJVars.clsShared.cLog.AddAction("Project save cancelled - another save is already in progress", System.Reflection.MethodBase.GetCurrentMethod)
            Return False
        End If

        mvarSaving = True
        ' Stopped so the timer cannot start another save part way through; it is restarted after
        ' the loop.
        SaveTimer.Stop()

        strXML = ""
        ' Starting folder for the file dialog. If the documents folder is missing, a fixed folder
        ' is created and used instead.
        strPath = SJVars.clsShared.cSpecialFolders.MyDocsFolder
        If SJVars.clsShared.cFile.FolderExists(strPath) = False Then
            strPath = "C:\yWriter Project\"
            SJVars.clsShared.cFile.MkMissingDir(strPath)
        End If

        UpdateWCLog()

        ' These run before anything is written, so they work on the project as it stands on disk.
        ZipCurrentProject()

        Try
            ' A failed copy or an exception here is only logged; the save still goes ahead.
            If cProjectIO.CopyCurrentProjectFile(Me) = False Then
                SJVars.clsShared.cLog.AddAction("Unable to rename current project to a .bak file", "", "")
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

        Do
            Try
                blnGetOutputName = False
                ' An empty FileWithPath means the project has no file yet or ResetVars has just
                ' blanked it. The default name and filter follow V6File.
                If FileWithPath = "" Then
                    If V6File Then
                        FileWithPath = SJVars.clsShared.cFileSel.GetOutputFilename("Specify your new yWriter project file",
                                                               strPath, "MyProject.yw6", "*.yw6", True)
                    Else
                        FileWithPath = SJVars.clsShared.cFileSel.GetOutputFilename("Specify your new yWriter project file",
                                                           strPath, "MyProject.yw5", "*.yw5", True)
                    End If
                    ' Marks a newly chosen name, so the check on existing folders below applies
                    ' only to new locations and not when an existing project is saved again.
                    blnGetOutputName = True
                    ' An empty name means the dialog was cancelled. Yes confirms the cancel and
                    ' returns False; No goes back to the top of the loop, which shows the dialog
                    ' again.
                    If FileWithPath = "" Then
                        DialogueMsg = "No project file specified. Save will be cancelled. Are you sure?"
                        If blnRetrying Then
                            DialogueMsg = "No project file specified. Save will be cancelled and YOU WILL LOSE DATA. Are you sure?"
                        End If
                        SJVars.clsShared.cLog.AddAction(DialogueMsg, System.Reflection.MethodBase.GetCurrentMethod)
                        If MsgBox(DialogueMsg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            SJVars.clsShared.cLog.AddAction("User cancelled save. Project NOT saved.", System.Reflection.MethodBase.GetCurrentMethod)
                            mvarSaving = False
                            Return False
                        Else
                            Continue Do
                        End If
                    End If
                    mvarXMLFilename = FileWithPath
                End If

                ' Applies only to the separate-RTF layout (V5 without embedding). If the RTF
                ' folder already exists at a newly chosen location, another project is taken to be
                ' there.
                If EmbedRTF = False And V6File = False Then
                    If blnGetOutputName Then
                        If SJVars.clsShared.cFile.FolderExists(RTFPathV5(ProjectPath)) Then
                            DialogueMsg = "There's already a project in that location. Please choose a different folder."
                            SJVars.clsShared.cLog.AddAction(DialogueMsg, System.Reflection.MethodBase.GetCurrentMethod)
                            MsgBox(DialogueMsg)
                            GoTo ResetVars
                        End If
                    End If
                End If

                SJVars.clsShared.cFile.MkMissingDir(ProjectPath)
                If EmbedRTF = False And V6File = False Then
                    SJVars.clsShared.cFile.MkMissingDir(RTFPathV5(ProjectPath))
                    ' MkMissingDir's result is not checked, so the folder's existence is tested
                    ' here instead.
                    If SJVars.clsShared.cFile.FolderExists(RTFPathV5(ProjectPath)) = False Then
                        DialogueMsg = "Unable to create the project RTF folder. You must save to a different location or you will lose your work."
                        SJVars.clsShared.cShowError.ShowErr(DialogueMsg, System.Reflection.MethodBase.GetCurrentMethod, "")
                        GoTo ResetVars
                    End If
                End If
                MakeSubFolders()

                ' Write probe: a small file is written and then erased. If the write fails, the
                ' folder is treated as read-only and the user is asked for another location.
                strTestFile = IO.Path.Combine(ProjectPath, "TestWrite.dat")
                blnResult = SJVars.clsShared.cFile.WriteTextFile(strTestFile, "Test data", False)
                If blnResult = False Then
                    DialogueMsg = "The folder you have chosen appears to be read-only. Please specify a new folder."
                    SJVars.clsShared.cLog.AddAction(DialogueMsg, System.Reflection.MethodBase.GetCurrentMethod)
                    MsgBox(DialogueMsg)
                    GoTo ResetVars
                End If
                SJVars.clsShared.cFile.EraseFile(strTestFile)

                RaiseEvent Progress("Saving project")
                SJVars.clsShared.cLog.AddAction("Saving project to " & FileWithPath, "", "")
                SJVars.clsShared.cLog.AddAction("Disk type is: " & SJVars.clsShared.cFile.DriveTypeString(FileWithPath), "", "")
                ' A disk that is not fixed is logged only; the save is not blocked.
                If SJVars.clsShared.cFile.DriveType(FileWithPath) <> IO.DriveType.Fixed Then
                    SJVars.clsShared.cLog.AddAction("Project folder is NOT stored on a fixed disk", "", "")
                End If
                ' Scene files are written before the project file. If they fail, Yes sends the
                ' user to a new location through ResetVars; No goes on and still writes the
                ' project file.
                If EmbedRTF = False And V6File = False Then
                    RaiseEvent Progress("Saving Scene files")
                    ScenesSaved = SaveSceneRTFFilesV5()

                    If ScenesSaved = False Then
                        If MsgBox("Failed to save one or more scene content files." & vbCrLf & "Do you want to save your project to a different location?" & vbCrLf & "(I recommend YES or you may lose your work)", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            GoTo ResetVars
                        End If
                    End If
                End If

                ' This local shadows the Now name and serves only to time the XML packing for the
                ' log.
                Dim Now As Date = Date.Now

                SJVars.clsShared.cLog.AddAction("Packing project into XML data", "", "")
                strXML = EntireProjectAsXML(V6File, EmbedRTF)
                Try
                    SJVars.clsShared.cLog.AddAction("Took " & Date.Now.Subtract(Now).TotalMilliseconds & " ms", "", "")
                Catch ex As Exception
                End Try

                Dim blnSaved As Boolean = False

                ' A V6 file gets one retry after a 3 second wait; a V5 file gets a single
                ' WriteTextFile attempt, and its log line names the default encoding.
                If V6File Then
                    blnSaved = SJVars.clsShared.cFile.WriteUnicodeForced(FileWithPath, strXML)
                    If blnSaved = False Then
                        SJVars.clsShared.cLog.AddAction("Project file in use while trying to save. Waiting 3 seconds.", "", "")
                        Lorbeto.cDelay.Sleep(3000)
                        blnSaved = SJVars.clsShared.cFile.WriteUnicodeForced(FileWithPath, strXML)
                        If blnSaved = False Then
                            SJVars.clsShared.cLog.AddAction("Project file STILL in use while trying to save. Displaying dialog to user.", "", "")
                        End If
                    End If
                Else
                    blnSaved = SJVars.clsShared.cFile.WriteTextFile(FileWithPath, strXML, True)
                    If blnSaved Then
                        SJVars.clsShared.cLog.AddAction("Project saved: " & FileWithPath & " with encoding " & System.Text.Encoding.Default.ToString, "", "")
                    Else
                        SJVars.clsShared.cLog.AddAction("Project was NOT saved.", "", "")
                    End If
                End If

                If blnSaved = False Then
                    ' Retry repeats the whole pass with the same file name, including the write
                    ' probe and the scene files. Any other choice blanks the name through
                    ' ResetVars so a new location is chosen.
                    Dim dlgMsg As New Lorbeto.frmMsgBoxCustom(DialogResult.Retry, DialogResult.Yes, "Retry", "Save Elsewhere", "Unable to save your project", "What would you like to do?", "There was an error saving your project")
                    If dlgMsg.ShowDialog = DialogResult.Retry Then
                        Continue Do
                    Else
                        MsgBox("Please choose a new location to save your project")
                        GoTo ResetVars
                    End If
                Else
                    SJVars.clsShared.cLog.AddAction("Project save complete", System.Reflection.MethodBase.GetCurrentMethod)
                    ' On success the function result and the saving flag are set before the
                    ' progress log is written, and both settings keys receive the saved path.
                    SaveProject = True
                    mvarSaving = False
                    WriteProgressLog(Me)

                    'store the path so it can be re-opened next time
                    SJVars.clsShared.cSettings.sSet("LastProjectFile", FileWithPath)
                    SJVars.clsShared.cSettings.sSet("LastProjectLoaded", FileWithPath)
                End If

            Catch ex As Exception
                ' After an exception, control goes on to Exit Do, so the loop ends with False and
                ' is not retried.
                SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                SaveProject = False
                mvarSaving = False
            End Try

            ' Reached only after success or a caught exception; the ResetVars label below is
            ' entered only by GoTo.
            Exit Do
ResetVars:
            ' The next file dialog opens in the folder just tried, the blank names force a new
            ' prompt, and later cancel prompts use the stronger warning.
            strPath = ProjectPath
            FileWithPath = ""
            mvarXMLFilename = ""
            blnRetrying = True

        Loop

        ' Runs only when the loop exits through Exit Do. The cancel return inside the loop leaves
        ' before this point.
        SJVars.clsShared.cLog.WriteActionsToLog()

        colSaveTokens.Clear()
        SaveTimer.Start()

    End Function

    ''' <summary>
    ''' Can make up to seven calls to SaveScenesTextV5: the first call, five retries one second
    ''' apart, and one last call. The result is False whenever all five retries fail, even if the
    ''' last call succeeds, so the caller still offers a new location. Exceptions are swallowed and
    ''' the value set so far is returned.
    ''' </summary>
    Private Function SaveSceneRTFFilesV5() As Boolean
        SaveSceneRTFFilesV5 = True
        Try
            SJVars.clsShared.cLog.AddAction("Saving scene RTF files to " & RTFPathV5(Me.ProjectPath), "", "")
            If cScenes.SaveScenesTextV5(Me.ProjectPath) = False Then
                'something went wrong
                Dim SuccessfulSave As Boolean = False
                For RetrySaveScenes As Integer = 1 To 5
                    SJVars.clsShared.cLog.AddAction("Failed to save one or more scene content files. Retry #" & RetrySaveScenes, System.Reflection.MethodBase.GetCurrentMethod)
                    Lorbeto.cDelay.Sleep(1000)
                    If cScenes.SaveScenesTextV5(Me.ProjectPath) Then
                        SuccessfulSave = True
                        SJVars.clsShared.cLog.AddAction("Retry successful. Scenes saved after " & RetrySaveScenes & " attempt(s)", System.Reflection.MethodBase.GetCurrentMethod)
                        Exit For
                    End If
                Next
                If SuccessfulSave = False Then
                    SaveSceneRTFFilesV5 = False
                    ' Last attempt. Success here is only logged; on failure the scene data goes to
                    ' an emergency backup.
                    If cScenes.SaveScenesTextV5(Me.ProjectPath) Then
                        SJVars.clsShared.cLog.AddAction("Saved with ForceRTF off. One or more of the scene files may have been in use.", "", "")
                    Else

                        SJVars.clsShared.cLog.AddAction("Failed to save one or more scene content files. That was the last attempt.", "", "")
                        Dim strXML As New StringBuilder
                        Dim strLogfile As String

                        ' Backup order: today's backup folder, then My Documents. If both writes
                        ' fail or serializing fails, strLogfile is blanked and no message is
                        ' shown.
                        strLogfile = IO.Path.Combine(TodaysBackupFolder(), "Emergency Scene Backup.xml")
                        SJVars.clsShared.cFile.MkMissingDir(TodaysBackupFolder())
                        If Scenes.WriteXML(strXML, True, False) Then
                            If SJVars.clsShared.cFile.WriteFileSysEncoded(strLogfile, strXML.ToString) = False Then
                                strLogfile = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Emergency Scene Backup.xml")
                                If SJVars.clsShared.cFile.WriteFileSysEncoded(strLogfile, strXML.ToString) = False Then
                                    strLogfile = ""
                                End If
                            End If
                        Else
                            strLogfile = ""
                        End If
                        strXML = Nothing
                        If strLogfile <> "" Then
                            MsgBox("Repeated attempts to save your scene data have failed. Therefore, the contents have been written to an emergency backup file:" & vbCrLf & strLogfile)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Builds the file as a root element chosen by V6File, then DataAsXML, then locations, items,
    ''' characters, notes, vars, exports, books, parts, scenes, chapters and word logs, then the
    ''' closing tag. A failed WriteXML is only logged, so the string can lack sections but still
    ''' gets the closing tag. The first eight collections share one Try, so an exception in one
    ''' skips the rest of that group, while scenes, chapters and word logs each have their own Try.
    ''' </summary>
    Public Function EntireProjectAsXML(ByVal V6File As Boolean, ByVal EmbedRTF As Boolean) As String

        Dim strXML As New StringBuilder
        'Serialise everything
        Try
            If V6File Then
                strXML.AppendLine(cXml.XMLHeaderV6)
                strXML.AppendLine("<YWRITER6>")
            Else
                strXML.AppendLine(XMLHeaderV5)
                strXML.AppendLine("<YWRITER5>")
            End If

            strXML.AppendLine(DataAsXML)

        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' A project with no chapters is only logged; packing continues.
        If cChapters.Count = 0 Then
            SJVars.clsShared.cLog.AddAction("No chapters in project", "", "")
        End If

        Try
            If cLocations.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing locations into project", "", "")
            End If
            If cItems.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing items into project", "", "")
            End If
            If cChars.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing characters into project", "", "")
            End If
            If cNotes.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing notes into project", "", "")
            End If
            If cVars.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing vars into project", "", "")
            End If
            If cExports.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing exports into project", "", "")
            End If
            If cBooks.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing books into project", "", "")
            End If
            If cParts.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing parts into project", "", "")
            End If

        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' When V6File and EmbedRTF are both True, only the V6 line is logged. cScenes.WriteXML
        ' receives both flags.
        If V6File Then
            SJVars.clsShared.cLog.AddAction("V6File is true - Saving scene text inside the project file", "", "")
        ElseIf EmbedRTF Then
            SJVars.clsShared.cLog.AddAction("EmbedRTF is true - Saving scene RTFs inside the project file", "", "")
        End If

        Try
            If cScenes.WriteXML(strXML, EmbedRTF, V6File) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing scenes into project", "", "")
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            If cChapters.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing chapters into project", "", "")
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Try
            If mvarWordLogs.WriteXML(strXML) = False Then
                SJVars.clsShared.cLog.AddAction("Error packing word logs into project", "", "")
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            If V6File Then
                strXML.AppendLine("</YWRITER6>")
            Else
                strXML.AppendLine("</YWRITER5>")
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Return strXML.ToString

    End Function

    ''' <summary>
    ''' The event is raised only if the add does not throw. The ID is read after cChars has taken
    ''' the object.
    ''' </summary>
    Public Sub AddChar(ByRef cChr As clsCharacter)
        'adds cChr, handles events
        Try
            cChars.AddChar(cChr)
            RaiseEvent AddedNewChar(cChr.ID)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the character a default title. Because AddChar swallows exceptions, the ID is returned
    ''' even if the add failed.
    ''' </summary>
    Public Function AddNewChar() As Integer

        Dim cChr As New clsCharacter
        cChr.Title = "New Character"
        AddChar(cChr)
        AddNewChar = cChr.ID

    End Function

    ''' <summary>
    ''' Appends the new scene to the end of the chapter's scene list.
    ''' </summary>
    Public Function AddNewScene(ByVal BelongsToChID As Integer) As Integer

        Dim cScn As New clsScene
        cScn.Title = "New Scene"
        AddSceneToProjectAndChapter(cScn, BelongsToChID)
        AddNewScene = cScn.ID

    End Function


    ''' <summary>
    ''' A BeforeSceneIndex of 0 appends; any other value inserts the new scene before that index.
    ''' </summary>
    Public Function AddNewScene(ByVal BelongsToChID As Integer, ByVal BeforeSceneIndex As Integer) As Integer

        Dim cScn As New clsScene
        cScn.Title = "New Scene"
        AddSceneToProjectAndChapter(cScn, BelongsToChID, BeforeSceneIndex)
        AddNewScene = cScn.ID

    End Function

    ''' <summary>
    ''' Next number is the highest number found in the chapter titles plus one. "Chapter" is removed
    ''' and the rest goes through CInt, which ignores spaces. Example: "Chapter 3" and "Chapter 7"
    ''' give 7, so the new title is "Chapter 8". A title that cannot be parsed leaves tmpInt at the
    ''' value from the previous title. A project with no chapters gets "Chapter 1".
    ''' </summary>
    Public Function AddNewChapter() As Integer

        Dim tmpInt As Integer = 0
        Dim intMaxChapter As Integer = 0
        Dim intNewChapter As Integer = 0

        For intScanChapters As Integer = ChapterCount To 1 Step -1
            Try
                tmpInt = CInt(Replace(ChapterByIndex(intScanChapters).Title, "Chapter", ""))
            Catch ex As Exception
            End Try
            If tmpInt > intMaxChapter Then
                intMaxChapter = tmpInt
            End If
        Next

        intNewChapter = intMaxChapter + 1
        Dim cChptr As New clsChapter
        cChptr.Title = "Chapter " & intNewChapter
        AddChapter(cChptr)

        AddNewChapter = cChptr.ID

    End Function

    Public Function AddNewItem() As Integer

        Dim cItem As New clsItem
        cItem.Title = "New Item"
        AddItem(cItem)
        AddNewItem = cItem.ID

    End Function

    Public Function AddNewLocation() As Integer

        Dim cLoc As New clsLocation
        cLoc.Title = "New Location"
        AddLocation(cLoc)
        AddNewLocation = cLoc.ID

    End Function

    Public Sub AddChapter(ByRef cChapter As clsChapter)
        'adds cChapter, handles events
        Try
            cChapters.AddChapter(cChapter)
            RaiseEvent AddedNewChapter(cChapter.ID)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Unlocks the current file before anything is dropped. FilenameToo decides whether the file
    ''' name is forgotten. After the listed collections and the word logs are emptied, CreateFromXML
    ''' is called with an empty string.
    ''' </summary>
    Public Sub Clear(ByVal FilenameToo As Boolean)

        If Me.FileWithPath.Length > 0 Then
            cProjectIO.UnlockProject(Me.FileWithPath)
        End If

        'close a project

        If FilenameToo Then
            mvarXMLFilename = ""
        End If

        cChapters.Clear()
        cChars.Clear()
        cLocations.Clear()
        cScenes.Clear()
        cItems.Clear()
        cNotes.Clear()
        cVars.Clear()
        cParts.Clear()
        cBooks.Clear()
        Me.ClearWordLogs()
        Me.CreateFromXML("")

    End Sub

    Public Sub ClearWordLogs()
        mvarWordLogs.Clear()
    End Sub
    ''' <summary>
    ''' Has no position argument and works like AddChar: it appends and raises AddedNewChar.
    ''' </summary>
    Public Sub InsertCharacter(ByRef Character As clsCharacter)

        'adds cchar, handles events

        Try
            cChars.AddChar(Character)
            RaiseEvent AddedNewChar(Character.ID)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Before is passed to cChapters.InsertChapter unchanged; the event fires only if the insert
    ''' does not throw.
    ''' </summary>
    Public Sub InsertChapter(ByRef Chapter As clsChapter, ByVal Before As Integer)

        'adds cChapter, handles events
        Try
            cChapters.InsertChapter(Chapter, Before)
            RaiseEvent AddedNewChapter(Chapter.ID)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' The scene gets its chapter ID and the project's V6 flag before it goes into cScenes. It must
    ''' be in cScenes before the chapter records its ID. If a later step throws, the scene stays in
    ''' cScenes but AddedNewScene is not raised.
    ''' </summary>
    Public Sub AddSceneToProjectAndChapter(ByRef Scene As clsScene, ByVal BelongsToChID As Integer)
        'AddScene adds scene to all collections
        'AddScene handles events.
        Try

            Scene.BelongsToChID = BelongsToChID
            Scene.V6 = mvarV6
            'Add scene to global scenes collection
            cScenes.AddScene(Scene)

            'Add scene id to chapter collection
            ChapterByID(BelongsToChID).AddSceneID(Scene.ID)
            SJVars.clsShared.cLog.AddAction("Added scene ID: " & Scene.ID & " Title: " & Scene.Title, "", "")

            'Raise events so ui can react
            RaiseEvent AddedNewScene(Scene.ID)

        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the overload above, but with positional insertion (0 appends) and no log line.
    ''' </summary>
    Public Sub AddSceneToProjectAndChapter(ByRef Scene As clsScene, ByVal BelongsToChID As Integer, ByVal BeforeSceneIndex As Integer)
        'AddScene adds scene to all collections
        'AddScene handles events.
        Try

            Scene.BelongsToChID = BelongsToChID
            Scene.V6 = mvarV6
            'Add scene to global scenes collection
            cScenes.AddScene(Scene)
            If BeforeSceneIndex = 0 Then
                ChapterByID(BelongsToChID).AddSceneID(Scene.ID)
            Else
                ChapterByID(BelongsToChID).InsertSceneIDBeforeIndex(Scene.ID, BeforeSceneIndex)
            End If

            'Raise events so ui can react
            RaiseEvent AddedNewScene(Scene.ID)

        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' The event fires only after cLocations accepts the object.
    ''' </summary>
    Public Sub AddLocation(ByRef Location As clsLocation)

        'Alters project to add cLoc, handles events
        Try
            cLocations.AddLocation(Location)
            RaiseEvent AddedNewLocation(Location.ID)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Public Sub AddItem(ByRef Item As clsItem)

        'adds cItem, handles events
        Try
            cItems.AddItem(Item)
            RaiseEvent AddedNewItem(Item.ID)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike characters, chapters, scenes, items and locations, notes, books and parts raise no
    ''' event when they are added.
    ''' </summary>
    Public Sub AddNote(ByRef cNote As clsNote)
        Try
            cNotes.AddNote(cNote)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub AddBook(ByRef cBook As clsBook)
        Try
            cBooks.AddBook(cBook)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub AddPart(ByRef cPart As clsPart)
        Try
            cParts.AddPart(cPart)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Passes collection save events on as project events; exceptions thrown by the handlers are
    ''' swallowed.
    ''' </summary>
    Private Sub cNotes_SavedNote(ByVal ID As Integer) Handles cNotes.Saved
        Try
            RaiseEvent SavedNote(ID)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cScenes_SavedScene(ByVal ID As Integer) Handles cScenes.Saved
        Try
            RaiseEvent SavedScene(ID)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns scene counters into Progress text, e.g. 12 gives "Loading Scene 12".
    ''' </summary>
    Private Sub cScenes_LoadingNum(ByVal Scenenum As Integer) Handles cScenes.LoadingNum
        RaiseEvent Progress("Loading Scene " & Scenenum)
    End Sub

    ''' <summary>
    ''' Same as the loading handler, e.g. 12 gives "Saving Scene 12".
    ''' </summary>
    Private Sub cScenes_SavingNum(ByVal Scenenum As Integer) Handles cScenes.SavingNum
        RaiseEvent Progress("Saving Scene " & Scenenum)
    End Sub


End Class
