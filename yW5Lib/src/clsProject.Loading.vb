' Loads a project file into this class by dispatching on its extension, and saves it back under a
' matching extension. Load turns away unsupported, zipped, backup and folderless inputs, then
' hands yw5 or ywc5 files to LoadYW5, which reads and parses the file itself, and yw6 files to
' LoadYW6, which gets the XML from cProjectIO and parses it through LoadProjectFromXML. Both paths
' clear the project, check the lock file, raise Progress for each section, fill each collection
' from its tagged XML section, repair scene-to-chapter links, run the sanity check and make an
' autobackup. mvarV6 and mvarXMLFilename, set while loading, later decide which extension and
' format Save uses. mvarLoading is held True while a loader runs.
Imports BelroZa.XMLClasses
Imports SJVars.clsShared

Partial Public Class clsProject

#Region "Additions"
    ''' <summary>
    ''' Loads existing project (*.yw5, *.ywc5, *.yw6)
    ''' </summary>
    ''' <returns>
    ''' loads project
    ''' </returns>
    ''' <remarks>
    ''' LoadYW5 and LoadYW6 details a difference between the extensions
    ''' </remarks>
    Public Function Load(ByVal ProjectFilename As String, ByVal IgnoreLock As Boolean) As Boolean
        ' LoadStatus starts False, so every branch that only shows a message, and the bak branch,
        ' makes Load return False.
        Dim LoadStatus As Boolean
        Try
            ' The cases are written without a dot and the value is lowercased, so "Story.YW6" and
            ' "story.yw6" take the same branch.
            Select Case cFile.ExtOnly(ProjectFilename).ToLower
                Case "yw3"
                    MsgBox("Can't load YW3 files directly - please use the Import YW3 routine instead.")
                Case "yw4", "ywc4"
                    MsgBox("Can't load YW4 files directly - please use the Import YW4 routine instead.")
                Case Else
                    ' A path containing ".zip\" in any letter case is refused before any loader
                    ' runs.
                    If InStr(ProjectFilename, ".zip\", vbTextCompare) > 0 Then
                        MsgBox("You can't load a yWriter project from a zip archive. Please extract the zip contents first.")
                    ElseIf cFile.ExtOnly(ProjectFilename).ToLower = "yw5" And Not cProjectIO.FolderExists(RTFPathV5(cFile.PathOnly(ProjectFilename))) Then
                        cLog.AddAction("Cannot load project " & ProjectFilename & ": There is no RTF5 folder in the project path.", "", "")
                        MsgBox("Cannot load your project: " &
                               "There is no RTF5 folder in the project path." & vbCrLf &
                               "(This vital folder holds all the files with your scene content, and must be in the same location as your YW5 project file.)" & vbCrLf &
                               "If you're trying to load a project from a Zip archive, you must extract the entire archive first.",
                               MsgBoxStyle.Exclamation)
                    Else
                        ' The extension is tested again here to pick the loader; anything other
                        ' than yw6, yw5 or ywc5 falls to the backup or invalid-file branch.
                        Select Case cFile.ExtOnly(ProjectFilename).ToLower
                            Case "yw6"
                                LoadStatus = LoadYW6(ProjectFilename, IgnoreLock)
                            Case "yw5", "ywc5"
                                LoadStatus = LoadYW5(ProjectFilename, IgnoreLock)
                                ' The ywc5 warning follows only a successful load and is
                                ' suppressed when IgnoreLock is set; matching the message, Save
                                ' later rewrites a non-V6 filename to end in .yw5.
                                If LoadStatus AndAlso cFile.ExtOnly(ProjectFilename).ToLower = "ywc5" AndAlso Not IgnoreLock Then
                                    cLog.AddAction("Loaded a yWC5 file", "", "")
                                    MsgBox("IMPORTANT!" & vbCrLf &
                                           "You've loaded an all-in-one 'ywc' project file. When it saves, you'll need to specify a new project folder to save it in. It'll be saved as a regular 'yw5' file with separate scene RTF files. If you want to update the ywc5 file instead, you need to click 'Tools' then 'Backups' then 'Save project content to single file'")
                                End If
                            Case Else
                                If cFile.ExtOnly(ProjectFilename).ToLower = "bak" Then
                                    ' For "Novel.yw5.bak", ExtOnly gives "bak", and removing every
                                    ' ".bak" from the file name, ignoring case, gives "Novel.yw5",
                                    ' the original named in the message.
                                    Dim OriginalFile As String = Replace(cFile.FileOnly(ProjectFilename), ".bak", "", 1, -1, CompareMethod.Text)
                                    MsgBox("The file you're trying to load is a backup copy (.yw5.bak) of an original project (.yw5)" & vbCrLf &
                                           "I strongly recommend you open the project folder and compare the file dates of " & OriginalFile & " and " & cFile.FileOnly(ProjectFilename) & vbCrLf &
                                           "If the file '" & cFile.FileOnly(ProjectFilename) & "' is newer, you need to rename it and remove the .bak file extension before loading it again.")
                                    ' Exit Try skips the generic invalid-file error, leaving
                                    ' LoadStatus False.
                                    Exit Try
                                End If
                                cLog.ShowMinorError(cFile.FileOnly(ProjectFilename) & " is not a valid project file. Load cancelled.")
                        End Select
                    End If
            End Select
        Catch ex As Exception
            ' Exceptions are logged, not rethrown; Load returns whatever LoadStatus held when the
            ' exception was thrown.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Return LoadStatus
    End Function
#End Region

#Region "YW5 Load and Save (2009)"
    ''' <summary>
    ''' Loads a yw5 or ywc5 file by reading it once into TempXML and cutting each section out of
    ''' that string in a fixed order. LoadOK gates every step, so the first required failure skips
    ''' the rest and leads to the cleanup branch at the end; the method returns LoadOK.
    ''' </summary>
    Private Function LoadYW5(ByVal ProjectFilename As String, ByVal IgnoreLock As Boolean) As Boolean
        ' Any runtime error is logged and fails the load: execution resumes at the next statement
        ' with LoadOK False, so the LoadOK checks stop the later steps.
        On Error GoTo err_Handler

        ' The project is emptied before anything is read, and Clear(True) runs again on failure,
        ' so a failed load leaves the project empty.
        Clear(True)
        Dim LoadOK As Boolean = True
        mvarV6 = False ' prevents indexing from reading/writing the wrong way!
        Dim LockAlreadyExists As Boolean
        Dim IsCompacted As Boolean
        Dim UserCancelledLoad As Boolean = False

        Dim sXML As String
        Dim mProjectPath As String

        ' The busy cursor is switched back with NormalMouse in the failure branch and again at the
        ' end.
        cSubs.BusyMouse()

        ' With IgnoreLock False, an existing lock fails the load; LockAlreadyExists is kept so the
        ' cleanup does not remove a lock held by another open copy.
        If Not IgnoreLock Then
            If cProjectIO.ProjectIsLocked(ProjectFilename) Then
                LockAlreadyExists = True
                cLog.AddAction("Project " & ProjectFilename & " is already locked. Cannot load it.", "", "")
                LoadOK = False
            End If
        End If
        Dim TempXML As String = ""
        ' mvarLoading stays True until the end of the method, on both the success and the failure
        ' paths.
        mvarLoading = True

        If LoadOK Then
            RaiseEvent Progress("Loading Project")
        End If

        If LoadOK Then mvarXMLFilename = ProjectFilename

        If Not IgnoreLock Then
            If LoadOK Then
                ' A failure to take the lock is only logged; the load carries on.
                If Not cProjectIO.LockProject(ProjectFilename) Then
                    cLog.AddAction("Unable to lock project " & ProjectFilename & " - already open elsewhere?", "", "")
                End If
            End If
        End If

        mProjectPath = cFile.PathOnly(ProjectFilename)
        Dim RTFProjPath As String = RTFPathV5(mProjectPath)
        If LoadOK Then
            cLog.AddAction("Loading from " & mProjectPath, "", "")
            ' ReadTextAuto fills TempXML with the whole file; the encoding declaration and every
            ' later section are cut from this one string.
            If Not cFile.ReadTextAuto(FileWithPath, TempXML, True) Then
                cLog.AddAction("Could not read from " & FileWithPath, "", "")
                LoadOK = False
            Else
                ' The test is case-insensitive because of ToLower, and uses mvarXMLFilename as set
                ' from ProjectFilename above.
                If mvarXMLFilename.ToLower.EndsWith("ywc5") Then
                    ' we need this for loading scenes from the compacted format, since they'll all be packed into one file
                    IsCompacted = True
                End If
            End If
        End If
        ' for backwards compatibility - yWriter 5.0.0.7 and before used "RTF" folder
        If LoadOK Then
            ' A legacy folder named RTF is moved to the RTF5 path only when RTF5 is missing and
            ' RTF exists; if both exist, nothing is moved.
            If Not cFile.FolderExists(RTFProjPath) And cFile.FolderExists(IO.Path.Combine(mProjectPath, "RTF")) Then
                cLog.AddAction("Renaming RTF folder to RTF5", "", "")
                cFile.MoveFolder(IO.Path.Combine(mProjectPath, "RTF"), RTFProjPath)
            End If
        End If

        If LoadOK Then
            ' If the text between <?xml and ?> ends with encoding="utf-8", the part after the last
            ' "=" is "utf-8" with its quotes, and removing the quotes leaves utf-8 for the
            ' comparison below.
            Dim sTempENC As String = cXml.Extract(TempXML, "<?xml", "?>")
            sTempENC = Mid(sTempENC, InStrRev(sTempENC, "=") + 1)
            sTempENC = Replace(sTempENC, ControlChars.Quote, "")

            ' A mismatch only prompts: Yes continues with the text as read, and No fails the load.
            If sTempENC.ToLower <> System.Text.Encoding.Default.BodyName Then
                Dim RetVal As MsgBoxResult = MsgBox("WARNING! File was saved with encoding '" & sTempENC.ToLower & "' but your version of windows is using encoding '" & System.Text.Encoding.Default.BodyName & "'" & vbCrLf &
                                                    "If you continue, your data might get corrupted. Are you sure you want to open this file?",
                                                    Microsoft.VisualBasic.MsgBoxStyle.YesNo Or Microsoft.VisualBasic.MsgBoxStyle.Question)

                If RetVal = MsgBoxResult.No Then
                    ' Unlike the password cancel, this path leaves UserCancelledLoad False, so the
                    ' failure branch also shows the error-report dialog.
                    cLog.AddError("User cancelled loading - " &
                                  "File was saved with encoding '" & sTempENC.ToLower &
                                  "' but this version of windows is using encoding '" &
                                  System.Text.Encoding.Default.BodyName & "'", System.Reflection.MethodBase.GetCurrentMethod)
                    LoadOK = False
                End If
            End If
        End If

        If LoadOK Then
            ' Only the PROJECT element goes to the project's own CreateFromXML; each later section
            ' is cut from the same TempXML by its own tag pair.
            sXML = cXml.ExtractWithTags(TempXML, "<PROJECT>", "</PROJECT>")
            If Not CreateFromXML(sXML) Then
                cLog.AddError("Load failed ... unable to extract project data from " & FileWithPath, System.Reflection.MethodBase.GetCurrentMethod)
                LoadOK = False
            Else
                ' For file versions below 3 the file is read again into TempXML and its PROJECT
                ' section parsed again; if that parse fails the load fails, and later sections
                ' come from the re-read text.
                If mvarXMLFileVersion < 3 Then
                    cFile.ReadTextAuto(FileWithPath, TempXML, True)
                    sXML = cXml.ExtractWithTags(TempXML, "<PROJECT>", "</PROJECT>")
                    If Not CreateFromXML(sXML) Then
                        cLog.AddError("Load failed ... unable to extract project data from unicode file " & FileWithPath, System.Reflection.MethodBase.GetCurrentMethod)
                        LoadOK = False
                    End If
                End If
            End If
        End If

        If LoadOK Then
            ' The dialog is built with the stored Password, and the load fails as a user cancel
            ' unless it reports PasswordOk; a cancel suppresses the error-report dialog in the
            ' cleanup.
            If UsePassword Then
                Dim Frm As New Lorbeto.frmPasswordEntry(Password)
                Frm.ShowDialog()
                If Frm.PasswordOk = False Then
                    LoadOK = False
                    UserCancelledLoad = True
                    cLog.AddAction("Project load cancelled - password protected, user did not enter the password.", "", "")
                    MsgBox("Project load cancelled.")
                End If
            End If
        End If

        ' Books, parts, notes, variables, custom exports and wordcount logs are optional, so a
        ' failed parse is only logged. Chapters, scenes, locations, characters and items are
        ' required and set LoadOK False.
        If LoadOK Then
            RaiseEvent Progress("Loading Books")
            sXML = cXml.ExtractWithTags(TempXML, "<PROJECTBOOKS>", "</PROJECTBOOKS>")
            If Not cBooks.CreateFromXML(sXML) Then cLog.AddAction("Unable to extract book data from " & FileWithPath, "", "")
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Parts")
            sXML = cXml.ExtractWithTags(TempXML, "<PROJECTPARTS>", "</PROJECTPARTS>")
            If Not cParts.CreateFromXML(sXML) Then cLog.AddAction("Unable to extract book data from " & FileWithPath, "", "")
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Chapters")
            sXML = cXml.ExtractWithTags(TempXML, "<CHAPTERS>", "</CHAPTERS>")
            If Not cChapters.CreateFromXML(sXML) Then
                cLog.AddAction("Load failed ... unable to extract chapter data from " & FileWithPath, "", "")
                LoadOK = False
            End If
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Scenes")
            sXML = cXml.ExtractWithTags(TempXML, "<SCENES>", "</SCENES>")

            ' IsCompacted, set above from the ywc5 extension, tells the scene loader that the
            ' scenes are packed into this one file; mProjectPath gives it the project folder.
            If Not cScenes.CreateFromXML(mProjectPath, sXML, IsCompacted, False, V6File) Then
                cLog.AddAction("Load failed ... unable to extract scene data / load scenes from " & FileWithPath, "", "")
                LoadOK = False
            End If
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Locations")
            sXML = cXml.ExtractWithTags(TempXML, "<LOCATIONS>", "</LOCATIONS>")
            If Not cLocations.CreateFromXML(sXML) Then
                cLog.AddAction("Load failed ... unable to extract location data from " & FileWithPath, "", "")
                LoadOK = False
            End If
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Characters")
            sXML = cXml.ExtractWithTags(TempXML, "<CHARACTERS>", "</CHARACTERS>")
            If Not cChars.CreateFromXML(sXML) Then
                cLog.AddAction("Load failed ... unable to extract character data from " & FileWithPath, "", "")
                LoadOK = False
            End If
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Items")
            sXML = cXml.ExtractWithTags(TempXML, "<ITEMS>", "</ITEMS>")
            If Not cItems.CreateFromXML(sXML) Then
                cLog.AddAction("Load failed ... unable to extract items data from " & FileWithPath, "", "")
                LoadOK = False
            End If
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Notes")
            sXML = cXml.ExtractWithTags(TempXML, "<PROJECTNOTES>", "</PROJECTNOTES>")
            If Not cNotes.CreateFromXML(sXML) Then cLog.AddAction("Unable to extract notes data from " & FileWithPath, "", "")
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Variables")
            sXML = cXml.ExtractWithTags(TempXML, "<PROJECTVARS>", "</PROJECTVARS>")
            If Not cVars.CreateFromXML(sXML) Then cLog.AddAction("Unable to extract variables from " & FileWithPath, "", "")
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Custom Exports")
            sXML = cXml.ExtractWithTags(TempXML, "<PROJECTEXPS>", "</PROJECTEXPS>")
            If Not cExports.CreateFromXML(sXML) Then cLog.AddAction("Unable to extract Custom Exports from " & FileWithPath, "", "")
        End If

        If LoadOK Then
            RaiseEvent Progress("Loading Wordcount Logs")
            sXML = cXml.ExtractWithTags(TempXML, "<WCLog>", "</WCLog>")
            If Not mvarWordLogs.CreateFromXML(sXML) Then cLog.AddAction("Unable to extract wordcount log data from " & FileWithPath, "", "")
        End If

        ' Cleanup unlocks only when this call may have taken the lock (IgnoreLock False and no
        ' earlier lock), clears the project, and then shows the lock warning, nothing for a
        ' password cancel, or the error-report dialog.
        If Not LoadOK Then
            If Not IgnoreLock AndAlso Not LockAlreadyExists Then
                ' Something's gone wrong - Better unlock the project!
                cProjectIO.UnlockProject(ProjectFilename)
            End If
            Clear(True)
            cSubs.NormalMouse()
            If LockAlreadyExists Then
                MsgBox("This project is already open in another copy of yWriter." & vbCrLf &
                       "If you don't think this is the case, please close ALL instances of yWriter and try again. " &
                       "(If you are certain, manually delete the LOCK file in the project folder before reloading your project.)",
                       MsgBoxStyle.Exclamation, "Unable to load " & ProjectFilename)
            Else
                RaiseEvent HideSplash()
                If Not UserCancelledLoad Then
                    cShowError.ShowErr("There was an error loading this project. " &
                                       "Please submit an error report - and if " &
                                       "possible, email your YW5 project file to support @ mail.example", System.Reflection.MethodBase.GetCurrentMethod, "")
                End If
            End If
        Else
            ' Now the project is loaded OK, do some sanity checking
            Dim oChapter As clsChapter
            ' The chapter's own scene ID list wins: each scene it lists, indexed from 1 to
            ' SceneCount, gets BelongsToChID overwritten if it differs. If chapter 4 lists scene
            ' 12 whose BelongsToChID is 3, the mismatch is logged and the value set to 4.
            Dim sceneCount As Integer
            For Each oChapter In Chapters
                With oChapter
                    sceneCount = .SceneCount
                    For X = 1 To sceneCount
                        With SceneByID(.SceneIDByIndex(X))
                            If .BelongsToChID <> oChapter.ID Then
                                cLog.AddAction("Scene ID " & .ID & " says it belongs to chapter ID " & .BelongsToChID & " but should be " & oChapter.ID & ". Fixed", "", "")
                                .BelongsToChID = oChapter.ID
                            End If
                        End With
                    Next
                End With
            Next
            RaiseEvent Progress("Loading Complete")
            ' A failed sanity check only shows an indexing error: LoadOK stays True, so the load
            ' still succeeds, but subfolders and the autobackup are skipped.
            If Not ProjectIsSane() Then
                cShowError.ShowErr("Indexing error in project file", System.Reflection.MethodBase.GetCurrentMethod, "")
            Else
                MakeSubFolders()

                RaiseEvent Progress("Creating autobackups")
                BackupProject(False)
            End If

        End If
        ' Reached on success and on failure, including after an error handled by err_Handler, so
        ' the flag and the cursor are reset on every path.
        mvarLoading = False
        cSubs.NormalMouse()
        Return LoadOK

err_Handler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        LoadOK = False
        Resume Next
        LoadYW5 = False
    End Function
#End Region

#Region "YW6 Load and Save"
    ''' <summary>
    ''' Loads a yw6 project: cProjectIO.LoadProjV6 supplies the XML text, and LoadProjectFromXML
    ''' parses every section, repairs scene links and makes the backup. Only then is the password
    ''' checked and the lock taken. A Try block takes the place of LoadYW5's error handler, and the
    ''' failure branch after it follows LoadYW5's cleanup.
    ''' </summary>
    Private Function LoadYW6(ByVal ProjectFilename As String, ByVal IgnoreLock As Boolean) As Boolean

        Dim blnFinalLoadOK As Boolean = True
        ' With mvarV6 True, Save keeps the .yw6 extension and passes True as SaveProject's third
        ' argument.
        mvarV6 = True
        Clear(True)
        Dim LockAlreadyExists As Boolean
        Dim blnUserCancelledLoad As Boolean = False
        Try
            Dim mProjectPath As String

            cSubs.BusyMouse()

            If Not IgnoreLock Then
                If cProjectIO.ProjectIsLocked(ProjectFilename) Then
                    LockAlreadyExists = True
                    cLog.AddAction("Project " & ProjectFilename & " is already locked. Cannot load it.", "", "")
                    blnFinalLoadOK = False
                End If
            End If
            Dim TempXML As String = ""
            mvarLoading = True

            If blnFinalLoadOK Then RaiseEvent Progress("Loading YW6 Project")

            If blnFinalLoadOK Then mvarXMLFilename = ProjectFilename

            mProjectPath = cFile.PathOnly(ProjectFilename)
            If blnFinalLoadOK Then
                cLog.AddAction("Loading from " & mProjectPath, "", "")
                ' LoadProjV6 returns the project as one XML string, and LoadProjectFromXML does
                ' all the section parsing, so the same parser serves any caller that already holds
                ' the XML.
                TempXML = cProjectIO.LoadProjV6(Me.FileWithPath)
                mvarV6 = True
                blnFinalLoadOK = LoadProjectFromXML(TempXML)
                ' A wrong or cancelled password fails the load as a user cancel, as in LoadYW5.
                If blnFinalLoadOK AndAlso UsePassword AndAlso Not cProjectIO.PasswordOk(Password) Then
                    blnFinalLoadOK = False
                    blnUserCancelledLoad = True
                    cLog.AddAction("Project load cancelled - password protected, user did not enter the password.", "", "")
                    MsgBox("Project load cancelled.")
                End If
            End If

            ' Unlike LoadYW5, the lock is taken only after the project has parsed and the password
            ' was accepted; a failure to lock is only logged.
            If Not IgnoreLock Then
                If blnFinalLoadOK Then
                    If Not cProjectIO.LockProject(ProjectFilename) Then
                        cLog.AddAction("Unable to lock project " & ProjectFilename & " - already open elsewhere?", "", "")
                    End If
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            ' Any exception counts as a failed load, and the failure branch below runs for it.
            blnFinalLoadOK = False
        End Try

        If Not blnFinalLoadOK Then
            ' As in LoadYW5, unlocking is skipped when the lock belonged to another copy; here
            ' this class's UnlockProject is called instead of cProjectIO's.
            If Not IgnoreLock AndAlso Not LockAlreadyExists Then
                ' Something's gone wrong - Better unlock the project!
                UnlockProject(ProjectFilename)
            End If
            Clear(True)
            cSubs.NormalMouse()
            If LockAlreadyExists Then
                MsgBox("This project is already open in another copy of yWriter." & vbCrLf &
                       "If you don't think this is the case, please close ALL instances of yWriter and try again. " &
                       "(If you are certain, manually delete the LOCK file in the project folder before reloading your project.)",
                       MsgBoxStyle.Exclamation, "Unable to load " & ProjectFilename)
            Else
                RaiseEvent HideSplash()
                If Not blnUserCancelledLoad Then
                    cShowError.ShowErr("There was an error loading this project. " &
                                       "Please submit an error report - and if " &
                                       "possible, email your YW6 project file to support @ mail.example", System.Reflection.MethodBase.GetCurrentMethod, "")
                End If
            End If
        End If
        ' This runs after the Try block, so exceptions caught above still reset the loading flag
        ' and the cursor.
        mvarLoading = False
        cSubs.NormalMouse()

        Return blnFinalLoadOK
    End Function

    ''' <summary>
    ''' Fills the project from a complete XML string in the same section order, and with the same
    ''' required and optional sections, as LoadYW5, but scenes go through CreateFromXMLV6 with
    ''' ProjectPath. It returns False on the first required failure or any exception. On success it
    ''' also repairs scene-to-chapter links, runs ProjectIsSane, and makes subfolders and an
    ''' autobackup.
    ''' </summary>
    Public Function LoadProjectFromXML(ByVal XMLData As String) As Boolean
        Dim RetVal As Boolean = True
        Dim XMLWork As String = ""
        Try
            Clear(False) ' dump prev projects out of memory so there's no problems or confusion
            cLog.AddAction("Extracting project from xml", "", "")
            ' take all those project tags out and let's have a look at what's in there shall we...
            XMLWork = cXml.ExtractWithTags(XMLData, "<PROJECT>", "</PROJECT>")
            If Not CreateFromXML(XMLWork) Then
                cLog.AddError("Load failed ... unable to extract project data from " & FileWithPath, System.Reflection.MethodBase.GetCurrentMethod)
                RetVal = False
            End If

            ' extract book data
            If RetVal Then
                RaiseEvent Progress("Loading Books")
                XMLWork = cXml.ExtractWithTags(XMLData, "<PROJECTBOOKS>", "</PROJECTBOOKS>")
                If Not cBooks.CreateFromXML(XMLWork) Then cLog.AddAction("Unable to extract book data from " & FileWithPath, "", "")
            End If

            ' extract parts data
            If RetVal Then
                RaiseEvent Progress("Loading Parts")
                XMLWork = cXml.ExtractWithTags(XMLData, "<PROJECTPARTS>", "</PROJECTPARTS>")
                If Not cParts.CreateFromXML(XMLWork) Then cLog.AddAction("Unable to extract book data from " & FileWithPath, "", "")
            End If

            ' extract chapter data
            If RetVal Then
                RaiseEvent Progress("Loading Chapters")
                XMLWork = cXml.ExtractWithTags(XMLData, "<CHAPTERS>", "</CHAPTERS>")
                If Not cChapters.CreateFromXML(XMLWork) Then
                    cLog.AddAction("Load failed ... unable to extract chapter data from " & FileWithPath, "", "")
                    RetVal = False
                End If
            End If

            ' extract scene data
            If RetVal Then
                RaiseEvent Progress("Loading Scenes")
                XMLWork = cXml.ExtractWithTags(XMLData, "<SCENES>", "</SCENES>")
                ' Scenes are parsed with the V6 loader against ProjectPath; no compacted flag is
                ' passed here.
                If Not cScenes.CreateFromXMLV6(ProjectPath, XMLWork) Then
                    cLog.AddAction("Load failed ... unable to extract scene data / load scenes from " & FileWithPath, "", "")
                    RetVal = False
                End If
            End If

            ' extract location data
            If RetVal Then
                RaiseEvent Progress("Loading Locations")
                XMLWork = cXml.ExtractWithTags(XMLData, "<LOCATIONS>", "</LOCATIONS>")
                If Not cLocations.CreateFromXML(XMLWork) Then
                    cLog.AddAction("Load failed ... unable to extract location data from " & FileWithPath, "", "")
                    RetVal = False
                End If
            End If

            ' extract characters data
            If RetVal Then
                RaiseEvent Progress("Loading Characters")
                XMLWork = cXml.ExtractWithTags(XMLData, "<CHARACTERS>", "</CHARACTERS>")
                If Not cChars.CreateFromXML(XMLWork) Then
                    cLog.AddAction("Load failed ... unable to extract character data from " & FileWithPath, "", "")
                    RetVal = False
                End If
            End If

            ' extract items data
            If RetVal Then
                RaiseEvent Progress("Loading Items")
                XMLWork = cXml.ExtractWithTags(XMLData, "<ITEMS>", "</ITEMS>")
                If Not cItems.CreateFromXML(XMLWork) Then
                    cLog.AddAction("Load failed ... unable to extract items data from " & FileWithPath, "", "")
                    RetVal = False
                End If
            End If

            ' extract notes data
            If RetVal Then
                RaiseEvent Progress("Loading Notes")
                XMLWork = cXml.ExtractWithTags(XMLData, "<PROJECTNOTES>", "</PROJECTNOTES>")
                If Not cNotes.CreateFromXML(XMLWork) Then cLog.AddAction("Unable to extract notes data from " & FileWithPath, "", "")
            End If

            ' extract variables from project file
            If RetVal Then
                RaiseEvent Progress("Loading Variables")
                XMLWork = cXml.ExtractWithTags(XMLData, "<PROJECTVARS>", "</PROJECTVARS>")
                If Not cVars.CreateFromXML(XMLWork) Then cLog.AddAction("Unable to extract variables from " & FileWithPath, "", "")
            End If

            ' extract custom exports
            If RetVal Then
                RaiseEvent Progress("Loading Custom Exports")
                XMLWork = cXml.ExtractWithTags(XMLData, "<PROJECTEXPS>", "</PROJECTEXPS>")
                If Not cExports.CreateFromXML(XMLWork) Then cLog.AddAction("Unable to extract Custom Exports from " & FileWithPath, "", "")
            End If

            ' extract wordcount logs
            If RetVal Then
                RaiseEvent Progress("Loading Wordcount Logs")
                XMLWork = cXml.ExtractWithTags(XMLData, "<WCLog>", "</WCLog>")
                If Not mvarWordLogs.CreateFromXML(XMLWork) Then cLog.AddAction("Unable to extract wordcount log data from " & FileWithPath, "", "")
            End If

            If RetVal Then
                Dim oChapter As clsChapter
                Dim sceneCount As Integer
                ' This is the same repair as in LoadYW5: the chapter's scene list wins over each
                ' scene's BelongsToChID.
                For Each oChapter In Chapters
                    With oChapter
                        sceneCount = .SceneCount
                        For X = 1 To sceneCount
                            With SceneByID(.SceneIDByIndex(X))
                                If .BelongsToChID <> oChapter.ID Then
                                    cLog.AddAction("Scene ID " & .ID & " says it belongs to chapter ID " & .BelongsToChID & " but should be " & oChapter.ID & ". Fixed", "", "")
                                    .BelongsToChID = oChapter.ID
                                End If
                            End With
                        Next
                    End With
                Next
                RaiseEvent Progress("Loading Complete")
                ' A failed sanity check only shows an error; RetVal stays True, so the load
                ' succeeds without subfolders or a backup.
                If Not ProjectIsSane() Then
                    cShowError.ShowErr("Indexing error in project file", System.Reflection.MethodBase.GetCurrentMethod, "")
                Else
                    MakeSubFolders()

                    RaiseEvent Progress("Creating autobackups")
                    BackupProject(False)
                End If
            End If

            If RetVal Then
                cLog.AddAction("Project extracted", "", "")
            Else
                cLog.AddAction("Project extraction failed", "", "")
            End If

        Catch ex As Exception
            ' Any exception, including one from a collection's parser, returns False to LoadYW6,
            ' which then runs its failure cleanup.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            RetVal = False
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' CriticalSave and QuickSave differ only in the flag they pass to Save, which hands it on as
    ''' SaveProject's first argument.
    ''' </summary>
    Public Function CriticalSave() As Boolean
        CriticalSave = Save(True)
    End Function

    Public Function QuickSave() As Boolean
        QuickSave = Save(False)
    End Function

    ''' <summary>
    ''' Picks the extension from mvarV6: the stored name's extension becomes .yw6 or .yw5, and
    ''' SaveProject gets True as its third argument only for V6. An empty filename is left
    ''' unchanged. After loading "Novel.ywc5", mvarV6 is False, so the name becomes "Novel.yw5" and
    ''' SaveProject's second argument is False, unlike in the compacted saves.
    ''' </summary>
    Private Function Save(ByVal CriticalSave As Boolean) As Boolean
        If mvarV6 Then
            If mvarXMLFilename = "" Then
                Save = SaveProject(CriticalSave, False, True)
            Else
                mvarXMLFilename = cFile.FileWithoutExt(mvarXMLFilename) & ".yw6"
                Save = SaveProject(CriticalSave, False, True)
            End If
        Else
            If mvarXMLFilename = "" Then
                Save = SaveProject(CriticalSave, False, False)
            Else
                mvarXMLFilename = cFile.FileWithoutExt(mvarXMLFilename) & ".yw5"
                Save = SaveProject(CriticalSave, False, False)
            End If
        End If
    End Function

    ''' <summary>
    ''' Forces the .ywc5 extension and passes True as SaveProject's second argument, which no other
    ''' save in this class does; the third argument is False whatever mvarV6 holds.
    ''' </summary>
    Public Function QuickSaveYWCompacted5() As Boolean
        mvarXMLFilename = cFile.FileWithoutExt(mvarXMLFilename) & ".ywc5"
        QuickSaveYWCompacted5 = SaveProject(True, True, False)
    End Function

    ''' <summary>
    ''' Renames and calls SaveProject exactly as QuickSaveYWCompacted5 does, including True as the
    ''' first argument.
    ''' </summary>
    Public Function FullSaveYWCompacted5() As Boolean
        mvarXMLFilename = cFile.FileWithoutExt(mvarXMLFilename) & ".ywc5"
        FullSaveYWCompacted5 = SaveProject(True, True, False)
    End Function
#End Region
End Class
