' Shares project changes between users through a common collaboration folder, and applies the
' changes other users have left there. CreateDiff compares the saved project XML with the baseline
' copy in mvarStored and writes only the changed sections and records as a diff file. The apply
' routines read other users' .xml, .req, .del and .rsp files, erase each file they handle and then
' reload the baseline from the saved project file, so applied changes are not sent back out by the
' next CreateDiff. Every file this class writes starts with the user's name in square brackets,
' which is how RemoveMyFiles skips a user's own files. Lock files use the same folder and carry
' the user's name, so Locked can tell which locks belong to someone else.
Imports SJVars.clsShared

Public Class clsCollab
#Region "Fields"

    ''' <summary>
    ''' Wildcard list that PendingChanges and DeletePendingChanges pass to cFile.FillFiles. It
    ''' covers diff, response and delete files, but not .req or .lock files.
    ''' </summary>
    Private Const strChangeFileExtensions As String = "*.xml;*.rsp;*.del"

    ''' <summary>
    ''' Only Locked and DeleteSomething check this flag. The other routines act whenever
    ''' CollabFolder is non-empty.
    ''' </summary>
    Public CollabProject As Boolean = False
    ''' <summary>
    ''' Many public routines test this for "" and then do nothing, return early or return False.
    ''' </summary>
    Public CollabFolder As String = ""
    Private cProject As clsProject
    ''' <summary>
    ''' Baseline project XML as last read from disk. CreateDiff compares against it and then
    ''' replaces it, and each apply routine reloads it through UpdateStored.
    ''' </summary>
    Private mvarStored As String = ""
#End Region

#Region "Create Diff"
    ''' <summary>
    ''' Loading the baseline here means the first CreateDiff reports only changes made after this
    ''' object was built.
    ''' </summary>
    Sub New(ProjectFile As String)
        UpdateStored(ProjectFile)
    End Sub
    ''' <summary>
    ''' Replaces the baseline with the current text of the project file. Callers must save the
    ''' project first, or the baseline will not match what is on screen.
    ''' </summary>
    Public Sub UpdateStored(Projectfile As String)
        Dim strProjectXML = ""
        cFile.ReadTextAuto(Projectfile, strProjectXML, True)
        mvarStored = strProjectXML
    End Sub

    ''' <summary>
    ''' Returns False only when no collaboration folder is set. It returns True whether or not
    ''' anything changed or a file was written.
    ''' </summary>
    Public Function CreateDiff(ByRef ProjectClass As clsProject, ProjectFile As String) As Boolean
        cProject = ProjectClass
        If CollabFolder = "" Then
            cLog.AddAction("Collaboration folder not specified. Unable to save diff file", "", "")
            Return False
        End If
        '// Make sure the collaboration folder exists
        cFile.MkMissingDir(IO.Path.Combine(CollabFolder, "Common"))

        '// NOTE: The xml file is read from file (i.e. the save should be done before calling this routine)
        Dim strProjectXML As String = ""
        cFile.ReadTextAuto(ProjectFile, strProjectXML, True)

        Dim sb As New System.Text.StringBuilder

        ' The whole-text comparison is a quick filter: when the file is unchanged, no section is
        ' examined and no file is written.
        If strProjectXML <> mvarStored Then
            '// Functions that require a change before updating the "stored" xml string (mvarStored)
            '// should always be run BEFORE the stored xml variable is changed.
            Dim strTag = ""
            strTag = "PROJECT"
            ' Each section is compared against mvarStored, which is still the old text at this
            ' point. The tag order here only sets the order of the sections inside the diff file.
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "LOCATIONS"
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "ITEMS"
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "CHARACTERS"
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "PROJECTNOTES"
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "PROJECTVARS"
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "PROJECTEXPS"
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "PROJECTBOOKS"
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "PROJECTPARTS"
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "SCENES"
            AddIfChanged(sb, strProjectXML, strTag)
            strTag = "CHAPTERS"
            AddIfChanged(sb, strProjectXML, strTag)

            ' No file is written when every section matched. This happens when the only edits lie
            ' outside the listed tags, for example between two sections.
            If sb.ToString.Trim.Length > 0 Then cFile.WriteTextFile(GenDiffFilename(), sb.ToString, True)

            ' The baseline is updated even when no file was written, so an edit outside the listed
            ' sections is never reported by later calls either.
            mvarStored = strProjectXML
        End If
        Return True
    End Function

    ''' <summary>
    ''' Appends the section's diff only when the section's inner text differs between the baseline
    ''' and ProjectXML.
    ''' </summary>
    Private Sub AddIfChanged(ByRef SB As System.Text.StringBuilder, ProjectXML As String, Tag As String)
        Dim strDiffs = ""
        If Changed(ProjectXML, Tag) Then
            strDiffs = ExtractChanges(mvarStored, ProjectXML, Tag)
            SB.Append(strDiffs)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the inner texts differ. When they are equal, control falls off the end and
    ''' the function returns the default, False.
    ''' </summary>
    Private Function Changed(NewXML As String, Tag As String) As Boolean
        Dim strOldsub = ""
        Dim strNewsub = ""
        strOldsub = Extract(mvarStored, Tag)
        strNewsub = Extract(NewXML, Tag)
        If strOldsub <> strNewsub Then Return True
    End Function

    Private Function Extract(XML As String, Tag As String) As String
        Return cHtml.ExtractBetweenTags(XML, "<" & Tag & ">", "</" & Tag & ">")
    End Function

    ''' <summary>
    ''' PROJECT, PROJECTEXPS, PROJECTBOOKS and PROJECTPARTS are emitted whole. Every other section
    ''' is walked record by record: each record in the new XML is looked up in the old XML by its
    ''' opening tag, and only records whose text differs are emitted. Records found only in the old
    ''' XML produce no output.
    ''' </summary>
    Private Function ExtractChanges(OldXML As String, NewXML As String, Tag As String) As String
        Dim sbDiffs As New System.Text.StringBuilder
        Dim strSTag = "<" & Tag & ">"
        Dim strETag = "</" & Tag & ">"
        Dim strNewTag = ""
        Dim strNewData = ""
        Dim strOldData = ""
        Dim colNews As New Collection
        Dim colOlds As New Collection

        '// Extract the specific section of XML
        NewXML = cHtml.ExtractBetweenTags(NewXML, strSTag, strETag)
        OldXML = cHtml.ExtractBetweenTags(OldXML, strSTag, strETag)

        '// PROJECT has a single record only.
        Dim blnStarted = False
        ' PROJECT, and the expression, book and part lists, which are only ever read whole, are
        ' emitted whole, with their tags, and without record-by-record comparison.
        If Tag = "PROJECT" OrElse Tag = "PROJECTEXPS" OrElse Tag = "PROJECTBOOKS" OrElse Tag = "PROJECTPARTS" Then
            If NewXML <> OldXML Then
                sbDiffs.AppendLine(strSTag)
                FilterUnwanted(NewXML)
                sbDiffs.Append(NewXML)
                sbDiffs.AppendLine(strETag)
            End If
        Else
            '// There can be more than 1 of these
            Do
                '// Extract the opening tag
                strNewTag = FirstTag(NewXML)
                ' The loop ends once the remaining new XML holds no '<' at all.
                If strNewTag = "" Then Exit Do
                '// Find the related closing tag
                Dim strNewCTag = cHtml.ConvertToCloseTag(strNewTag)
                '// Extract the new data
                strNewData = cHtml.ExtractWithTags(NewXML, strNewTag, strNewCTag)
                '// Find the same data in the old xml
                strOldData = cHtml.ExtractWithTags(OldXML, strNewTag, strNewCTag)
                '// Remove from the processed item and continue processing
                NewXML = Mid(NewXML, InStr(NewXML, strNewCTag) + Len(strNewCTag))
                ' Both strings are cut just after the first occurrence of the record's closing
                ' tag. The next pass then starts at the following record in each. For example,
                ' with a record opener of "<LOCATION>", both texts drop everything up to and
                ' including their first "</LOCATION>".
                OldXML = Mid(OldXML, InStr(OldXML, strNewCTag) + Len(strNewCTag))
                '// Have we found a change?
                If strOldData <> strNewData Then
                    '// Remove unwanted changes
                    FilterUnwanted(strNewData)
                    ' The section's opening tag is written lazily, just before the first changed
                    ' record, so an unchanged section contributes nothing.
                    If Not blnStarted Then
                        sbDiffs.AppendLine(strSTag)
                        blnStarted = True
                    End If

                    sbDiffs.AppendLine(strNewData)
                End If
            Loop
            ' The closing tag is written only when an opening tag was written, which keeps the
            ' section's tags balanced.
            If blnStarted Then
                '// Close the Tag
                sbDiffs.AppendLine(strETag)
            End If
        End If

        Return sbDiffs.ToString
    End Function

    ''' <summary>
    ''' Strips these elements from the emitted XML only, after the comparison has been made. So if a
    ''' record changed only in LastViewedScID, it is still emitted, but without that field.
    ''' </summary>
    Private Sub FilterUnwanted(ByRef XML As String)
        cHtml.StripBetweenTags(XML, "LastFullBackup")
        cHtml.StripBetweenTags(XML, "LastViewedScID")
        cHtml.StripBetweenTags(XML, "Password")
        cHtml.StripBetweenTags(XML, "UsePassword")
        cHtml.StripBetweenTags(XML, "LaTeXHeaderFile")
        cHtml.StripBetweenTags(XML, "CollabFolder")
    End Sub

    ''' <summary>
    ''' Returns the text from the first '&lt;' through the next '&gt;', inclusive. For example, "
    ''' &lt;SCENE&gt;&lt;ID&gt;" gives "&lt;SCENE&gt;". When '&gt;' is missing, InStr returns 0, the
    ''' length passed to Mid is negative and Mid throws. The Catch turns that into "".
    ''' </summary>
    Public Function FirstTag(XML As String) As String
        Dim intStartOfTag As Integer = InStr(XML, "<")
        If intStartOfTag = 0 Then
            '// No tags at all
            Return ""
        End If

        '// Extract the closing tag
        Dim intEndOfTag As Integer = InStr(intStartOfTag, XML, ">")

        '// Extract the tag including the tag characters

        Dim strNewTag As String = ""
        Try
            strNewTag = Mid(XML, intStartOfTag, intEndOfTag - intStartOfTag + 1)
        Catch ex As Exception
            strNewTag = ""
        End Try

        Return strNewTag
    End Function

    ''' <summary>
    ''' Works like FirstTag, but starts the search for '&lt;' at the 1-based position PrevTagLoc.
    ''' </summary>
    Public Function NextTag(PrevTagLoc As Integer, XML As String) As String
        '// Find the starting point of the tag
        Dim intStartOfTag = InStr(PrevTagLoc, XML, "<")
        Dim intEndOfTag = InStr(intStartOfTag, XML, ">")
        Dim strTag As String = ""

        Try
            strTag = Mid(XML, intStartOfTag, intEndOfTag - intStartOfTag + 1)
        Catch ex As Exception
            strTag = ""
        End Try

        Return strTag
    End Function

#End Region

#Region "Apply Responses"


    ''' <summary>
    ''' Handles other users' .rsp files: it quick-saves once, applies each file and erases the ones
    ''' that succeed, then reloads the baseline. It returns True only when at least one file was
    ''' found; otherwise it falls through to the default, False.
    ''' </summary>
    Public Function ApplyResponses(ByRef cProject As clsProject) As Boolean
        Dim colFiles As New Collection
        cFile.FillFiles(CollabFolder, "*.rsp", colFiles)
        cCol.SortSimpleCollection_DeletesKeys(colFiles)
        '// Get rid of my own files
        RemoveMyFiles(colFiles)

        If colFiles.Count > 0 Then
            '// Quick-save the project
            cProject.QuickSave()
            For Each objKey As String In colFiles
                '// Apply one at a time?
                objKey = IO.Path.Combine(CollabFolder, objKey)
                ' ApplyResponse returns True on every path that completes without an exception, so
                ' each response file it processes is then erased here.
                If ApplyResponse(objKey, cProject) Then
                    cFile.EraseFile(objKey)
                End If
            Next

            ' Reloading the baseline after applying stops the incoming changes from reappearing in
            ' this user's next diff.
            UpdateStored(cProject.FileWithPath)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Acts only on files whose path contains "Full Backup of". It unzips them, saves and backs up
    ''' the current project, overwrites the project's RTF and .yw5 files with the unpacked ones and
    ''' reloads the project. Other response files are left unchanged but are still reported as
    ''' handled.
    ''' </summary>
    Private Function ApplyResponse(Filename As String, ByRef cProject As clsProject) As Boolean
        If Filename.Contains("Full Backup of") Then
            Dim strTemp As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "yWriter5")
            ' Clearing the temp folder first keeps leftovers from an earlier unpack from being
            ' copied into the project.
            cFile.EraseFolder(strTemp, True)
            cFile.MkMissingDir(strTemp)
            cSubs.BusyMouse()
            Dim cUnZip As New SJZip.clsUnZip(Filename)
            Dim blnSuccess = cUnZip.UnPackAll(strTemp)
            If blnSuccess Then
                cFile.EraseFile(Filename)
                '// Delete my own pending diff files
                cFile.EraseMultiFiles(CollabFolder, CollabUserInBraces() & "*.xml")
                UpdateStored(cProject.FileWithPath)
                cProject.Scenes.SaveScenesTextV5(cProject.ProjectPath)
                '// Quick-save the project
                cProject.CriticalSave()
                '// Backup the current version to the Common folder
                Call New clsProjectIO().BackupProject(cProject, True, IO.Path.Combine(CollabFolder, "Common"), "[JD] " & Now.Ticks & " Project Backup.zip")
                ' The RTF folder is copied before the .yw5 files, and both copies happen before
                ' the reload, so Load sees the incoming files.
                cFile.CopyFolder(IO.Path.Combine(strTemp, "RTF5"), modSubs.RTFPathV5(cProject.ProjectPath), "*.*")
                cFile.CopyFolder(strTemp, cProject.ProjectPath, "*.yw5")
                '// Reload the project
                cProject.Load(cProject.FileWithPath, True)
                ' This reloads the baseline from the just-loaded file, so the incoming project is
                ' not sent back out as a diff.
                UpdateStored(cProject.FileWithPath)
                cSubs.NormalMouse()
                cFile.EraseFolder(strTemp, False)
                cFile.EraseFile(Filename)
            End If
        End If
        Return True
    End Function

#End Region

#Region "Apply Requests"
    ''' <summary>
    ''' Erases every .xml, .rsp and .del file in the folder that belongs to another user. Any
    ''' exception is logged and the method still returns True. With no folder set, it returns the
    ''' default, False.
    ''' </summary>
    Public Function DeletePendingChanges() As Boolean
        If CollabFolder = "" Then Exit Function
        Dim colFiles As New Collection
        Try
            cFile.FillFiles(CollabFolder, strChangeFileExtensions, colFiles)
            cCol.SortSimpleCollection_DeletesKeys(colFiles)
            '// Get rid of my own files
            RemoveMyFiles(colFiles)
            For Each objKey As String In colFiles
                '// Apply one at a time?
                objKey = IO.Path.Combine(CollabFolder, objKey)
                cFile.EraseFile(objKey)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' True when another user's .xml, .rsp or .del file is waiting. Request files (.req) are not
    ''' counted.
    ''' </summary>
    Public Function PendingChanges() As Boolean
        Dim blnResult As Boolean
        If CollabFolder = "" Then Return False
        Dim colFiles As New Collection
        cFile.FillFiles(CollabFolder, strChangeFileExtensions, colFiles)
        cCol.SortSimpleCollection_DeletesKeys(colFiles)
        '// Get rid of my own files
        RemoveMyFiles(colFiles)
        If colFiles.Count > 0 Then
            blnResult = True
        Else
            blnResult = False
        End If

        Return blnResult
    End Function

    ''' <summary>
    ''' Processes other users' .req files in the same way as ApplyResponses. No statement sets the
    ''' return value, so callers always get False.
    ''' </summary>
    Public Function ApplyReqs(ByRef cProject As clsProject) As Boolean
        If CollabFolder = "" OrElse Not cFile.FolderExists(CollabFolder) Then Exit Function
        Dim colFiles As New Collection

        cFile.FillFiles(CollabFolder, "*.req", colFiles)
        cCol.SortSimpleCollection_DeletesKeys(colFiles)
        '// Get rid of my own files
        RemoveMyFiles(colFiles)
        If colFiles.Count > 0 Then
            '// Quick-save the project
            cProject.QuickSave()
            For Each objKey As String In colFiles
                '// Apply one at a time?
                objKey = IO.Path.Combine(CollabFolder, objKey)
                If ApplyReq(objKey, cProject) Then
                    cFile.EraseFile(objKey)
                End If
            Next

            UpdateStored(cProject.FileWithPath)
        End If
    End Function

    ''' <summary>
    ''' Delete files go through ApplyReq as well, because its "Delete" branch handles their lines.
    ''' </summary>
    Public Function ApplyDeletes(ByRef cProject As clsProject) As Boolean
        Dim colFiles As New Collection

        cFile.FillFiles(CollabFolder, "*.del", colFiles)
        cCol.SortSimpleCollection_DeletesKeys(colFiles)
        '// Get rid of my own files
        RemoveMyFiles(colFiles)
        If colFiles.Count > 0 Then
            '// Quick-save the project
            cProject.QuickSave()
            For Each objKey As String In colFiles
                '// Apply one at a time?
                objKey = IO.Path.Combine(CollabFolder, objKey)
                If ApplyReq(objKey, cProject) Then
                    cFile.EraseFile(objKey)
                End If
            Next

            UpdateStored(cProject.FileWithPath)

        End If
    End Function

    ''' <summary>
    ''' Each line is split on ':' into action, target, ID and title. For example,
    ''' "Delete:Scene:12:Opening" removes scene 12 only if that ID is in use, the scene is not
    ''' locked and its title is still "Opening". Lines with fewer than two fields are skipped.
    ''' </summary>
    Private Function ApplyReq(Filename As String, ByRef cProject As clsProject) As Boolean
        Dim arrString(1) As String
        arrString = cFile.ReadTextFileIntoArray(Filename)
        For intLine = 0 To arrString.Length - 1
            Dim arrLine() As String = Split(arrString(intLine), ":")
            If arrLine.Length >= 2 Then
                Dim strAction As String = arrLine(0).Trim
                Dim strWhat As String = arrLine(1).Trim
                Dim strID As String = ""
                Dim strTitle As String = ""
                If arrLine.Length >= 3 Then strID = arrLine(2).Trim
                If arrLine.Length >= 4 Then strTitle = arrLine(3).Trim
                Select Case strAction
                    Case "Send"
                        Select Case strWhat
                            Case "Project"
                                '// Save a backup of the current project
                                Dim strBackupFilename = cProject.TodaysBackupFilename(True)
                                '// Send the project
                                cProject.CriticalSave()
                                ' The backup is taken after CriticalSave, so it holds the latest
                                ' state. The copy gets this user's bracketed name, so the
                                ' requester's RemoveMyFiles does not drop it.
                                cProject.BackupProject(True)
                                '// Copy the backup to the collaboration folder as a response
                                cFile.CopyFile(strBackupFilename, IO.Path.Combine(CollabFolder, CollabUserInBraces() & " " & cFile.FileOnly(strBackupFilename) & ".rsp"))
                            Case "Chars"
                            Case "Scenes"
                            Case "Chapters"
                            Case "Locations"
                            Case "Items"
                            Case "Scene"
                                If strID <> "" Then
                                    Dim intScID = CInt(strID)
                                    If strTitle <> "" Then
                                        '// Send a scene file
                                    End If
                                End If
                            Case Else
                                '// Everything else taken care of elsewhere
                        End Select
                    Case "Delete"
                        ' CInt throws on an empty or non-numeric ID. Nothing here catches the
                        ' exception, so the remaining lines of the file are not processed.
                        Dim intID = CInt(strID)
                        Dim strTitleOnly = strTitle

                        Select Case strWhat
                            Case "Char"
                                If cProject.Chars.IDUsed(intID) Then
                                    ' A character is kept while IsViewpointSomewhere reports it,
                                    ' even when the ID and title match.
                                    If cProject.CharByID(intID).Title = strTitleOnly AndAlso Not cProject.IsViewpointSomewhere(intID) Then
                                        '// Remove the record
                                        cProject.Chars.RemoveByID(intID)
                                    End If
                                End If
                            Case "Chapter"
                                If cProject.Chapters.IDUsed(intID) Then
                                    If cProject.ChapterByID(intID).Title = strTitleOnly Then
                                        cProject.Chapters.RemoveByID(intID)
                                    End If
                                End If
                            Case "Scene"
                                If cProject.Scenes.IDUsed(intID) Then
                                    ' A scene whose own Locked flag is set is never removed by a
                                    ' request.
                                    If Not cProject.SceneByID(intID).Locked Then
                                        If cProject.SceneByID(intID).Title = strTitleOnly Then
                                            cProject.Scenes.RemoveByID(intID)
                                        End If
                                    End If
                                End If
                            Case "Note"
                                If cProject.Notes.IDUsed(intID) Then
                                    If cProject.NoteByID(intID).Title = strTitleOnly Then
                                        cProject.Notes.RemoveByID(intID)
                                    End If
                                End If
                            Case "Item"
                                If cProject.Items.IDUsed(intID) Then
                                    If cProject.ItemByID(intID).Title = strTitleOnly Then
                                        cProject.Items.RemoveByID(intID)
                                    End If
                                End If
                            Case "Location"
                                If cProject.Locations.IDUsed(intID) Then
                                    If cProject.LocationByID(intID).Title = strTitleOnly Then
                                        cProject.Locations.RemoveByID(intID)
                                    End If
                                End If
                        End Select
                End Select
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Applies other users' diff files in the same way as ApplyResponses. With no folder set, it
    ''' returns False.
    ''' </summary>
    Public Function ApplyDiffs(ByRef cProject As clsProject) As Boolean
        If CollabFolder = "" Then
            Return False
        End If
        Dim colFiles As New Collection
        cFile.FillFiles(CollabFolder, "*.xml", colFiles)
        cCol.SortSimpleCollection_DeletesKeys(colFiles)
        '// Get rid of my own files
        RemoveMyFiles(colFiles)
        If colFiles.Count > 0 Then
            '// Quick-save the project
            cProject.QuickSave()
            For Each objKey As String In colFiles
                '// Apply one at a time?
                objKey = IO.Path.Combine(CollabFolder, objKey)
                If ApplyDiff(objKey, cProject) Then
                    cFile.EraseFile(objKey)
                End If
            Next

            UpdateStored(cProject.FileWithPath)
        End If
    End Function

    ''' <summary>
    ''' Walks backwards because removing an item renumbers every item after it. Forward indexing
    ''' would skip entries.
    ''' </summary>
    Private Sub RemoveMyFiles(ByRef colFiles As Collection)
        For intFile = colFiles.Count To 1 Step -1
            If CStr(colFiles(intFile)).StartsWith(CollabUserInBraces) Then
                colFiles.Remove(intFile)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The inverse of RemoveMyFiles: it keeps only names that start with this user's bracketed
    ''' name.
    ''' </summary>
    Private Sub KeepOnlyMyFiles(ByRef colFiles As Collection)
        For intFile = colFiles.Count To 1 Step -1
            If Not CStr(colFiles(intFile)).StartsWith(CollabUserInBraces) Then
                colFiles.Remove(intFile)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each section is detected by its tag anywhere in the file and applied in this fixed order,
    ''' whatever order the file uses. Each updater receives the full diff text. The function returns
    ''' True on every path.
    ''' </summary>
    Private Function ApplyDiff(Filename As String, ByRef cProject As clsProject) As Boolean
        Dim strXML As String = ""
        Dim blnSuccess As Boolean = True
        cFile.ReadTextAuto(Filename, strXML, True)
        Dim strFindString As String = ""
        '// PROJECT SECTION
        strFindString = "<" & "PROJECT" & ">"
        If strXML.Contains(strFindString) Then
            '// Project section found - Update
            cProject.UpdateFromXML(strXML)
        End If

        '// LOCATIONS SECTION
        strFindString = "<LOCATIONS>"
        If strXML.Contains(strFindString) Then
            '// Found the Locations - Update
            cProject.Locations.UpdateFromXML(strXML, False, True)
        End If

        '// ITEMS SECTION
        strFindString = "<ITEMS>"
        If strXML.Contains(strFindString) Then
            '// Found the Items - Update
            cProject.Items.UpdateFromXML(strXML, False, True)
        End If

        '// CHARACTERS SECTION
        strFindString = "<CHARACTERS>"
        If strXML.Contains(strFindString) Then
            '// Found the Characters - Update
            cProject.Chars.UpdateFromXML(strXML, False, True)
        End If

        '// PROJECTNOTES SECTION
        strFindString = "<PROJECTNOTES>"
        If strXML.Contains(strFindString) Then
            '// Found the project notes - Update
            cProject.Notes.UpdateFromXML(strXML, True)
        End If

        '// PROJECTVARS SECTION
        strFindString = "PROJECTVARS"
        ' This search uses the bare word with no angle brackets, so any occurrence of PROJECTVARS
        ' in the file starts the update.
        If strXML.Contains(strFindString) Then
            '// Found the project variables - Update
            cProject.cVars.UpdateFromXML(strXML)
        End If

        '// PROJECTEXPS, PROJECTBOOKS AND PROJECTPARTS SECTIONS - each arrives whole
        strFindString = "<PROJECTEXPS>"
        If strXML.Contains(strFindString) Then
            ' These three sections arrive whole from ExtractChanges, which is why they are passed
            ' to CreateFromXML and not UpdateFromXML.
            cProject.cExports.CreateFromXML(strXML)
        End If
        strFindString = "<PROJECTBOOKS>"
        If strXML.Contains(strFindString) Then
            cProject.Books.CreateFromXML(strXML)
        End If
        strFindString = "<PROJECTPARTS>"
        If strXML.Contains(strFindString) Then
            cProject.Parts.CreateFromXML(strXML)
        End If

        '// SCENES SECTION
        strFindString = "<SCENES>"
        If strXML.Contains(strFindString) Then
            '// Found the Scenes - Update
            cProject.Scenes.UpdateFromXML(cProject.ProjectPath, strXML, False, True, cProject.V6File)
        End If

        '// CHAPTERS SECTION
        strFindString = "<CHAPTERS>"
        If strXML.Contains(strFindString) Then
            '// Found the Chapters - Update
            cProject.Chapters.UpdateFromXML(strXML)
        End If

        Return blnSuccess
    End Function

#End Region

#Region "Save Scene"

    ''' <summary>
    ''' Writes the scene's XML as a new diff file named for this user. With no folder set, it
    ''' returns the default, False.
    ''' </summary>
    Public Function SaveScene(cScene As clsScene, FullSceneFile As String) As Boolean
        If CollabFolder <> "" Then
            Return cFile.SaveTextFile(GenDiffFilename(), cScene.DataAsXML(True), False)
        End If
    End Function
#End Region

#Region "Create/Remove Locks"
    Private Function CollabUser() As String
        Dim strCollabUser = cSettings.sGet("CollabUser", "")
        Return strCollabUser
    End Function

    ''' <summary>
    ''' Reads the setting on every call, so a change to CollabUser takes effect at once. An empty
    ''' setting gives the prefix "[]".
    ''' </summary>
    Private Function CollabUserInBraces() As String
        Dim strCollabUserInBraces = "[" & cSettings.sGet("CollabUser", "") & "]"
        Return strCollabUserInBraces
    End Function

    Public Sub CreateSceneLock(ScID As Integer)
        CreateLock("Sc", ScID)
    End Sub
    Public Sub RemoveSceneLock(ScID As Integer)
        RemoveLock("Sc", ScID)
    End Sub
    Public Function SceneLocked(ScID As Integer) As Boolean
        Return Locked("Sc", ScID)
    End Function

    Public Sub CreateItemLock(ItemID As Integer)
        CreateLock("Item", ItemID)
    End Sub
    Public Sub RemoveItemLock(ItemID As Integer)
        RemoveLock("Item", ItemID)
    End Sub
    Public Function ItemLocked(ItemID As Integer) As Boolean
        Return Locked("Item", ItemID)
    End Function


    Public Sub CreateLocationLock(LocationID As Integer)
        CreateLock("Loc", LocationID)
    End Sub
    Public Sub RemoveLocationLock(LocationID As Integer)
        RemoveLock("Loc", LocationID)
    End Sub
    Public Function LocationLocked(LocationID As Integer) As Boolean
        Return Locked("Loc", LocationID)
    End Function

    Public Sub CreateCharacterLock(CharID As Integer)
        CreateLock("Char", CharID)
    End Sub
    Public Sub RemoveCharacterLock(CharID As Integer)
        RemoveLock("Char", CharID)
    End Sub
    Public Function CharacterLocked(CharID As Integer) As Boolean
        Return Locked("Char", CharID)
    End Function

    Public Sub CreateChapterLock(ChID As Integer)
        CreateLock("Ch", ChID)
    End Sub
    Public Sub RemoveChapterLock(ChID As Integer)
        RemoveLock("Ch", ChID)
    End Sub
    Public Function ChapterLocked(ChID As Integer) As Boolean
        Return Locked("Ch", ChID)
    End Function

    ''' <summary>
    ''' Creates a file named like "Sc_7 [user].lock" in the folder and writes the current time into
    ''' it.
    ''' </summary>
    Private Sub CreateLock(Prefix As String, ID As Integer)
        If CollabFolder = "" Then Exit Sub
        '// Get the filename and path
        '// Create as a file with the current time
        cFile.WriteTextFile(LockFile(Prefix, ID), CStr(Now), False)
    End Sub

    ''' <summary>
    ''' Erases only this user's lock file for the given prefix and ID. Other users' locks on the
    ''' same record stay in place.
    ''' </summary>
    Private Sub RemoveLock(Prefix As String, ID As Integer)
        If CollabFolder = "" Then Exit Sub
        cFile.EraseFile(LockFile(Prefix, ID))
    End Sub

    ''' <summary>
    ''' True when any lock file for the same prefix and ID exists whose name does not contain this
    ''' user's bracketed name. It returns the default, False, when none is found.
    ''' </summary>
    Private Function Locked(Prefix As String, ID As Integer) As Boolean
        If Not CollabProject Then
            '// A no collab project can't be locked
            Return False
        End If
        If CollabFolder = "" Then
            '// Without a collaboration folder there is no way this file is locked
            Return False
        End If
        '// Get the files list
        Dim colFiles As New Collection
        cFile.FillFiles(CollabFolder, "*.lock", colFiles)
        '// Find out if anyone else has a lock file
        Dim strSearch As String = CollabUserInBraces()
        ' The trailing space stops "Sc_1 " from matching "Sc_12 [user].lock", because the ID must
        ' be followed directly by the space before the bracket.
        Dim strID = Prefix & "_" & ID & " "
        For Each objFile As String In colFiles
            If objFile.Contains(strID) AndAlso Not objFile.Contains(strSearch) Then
                Return True
            End If
        Next
    End Function

    Private Function LockFile(Prefix As String, ID As Integer) As String
        Return IO.Path.Combine(CollabFolder, Prefix & "_" & ID & " " & CollabUserInBraces() & ".lock")
    End Function
#End Region

#Region "Request Project"
    ''' <summary>
    ''' Another user's ApplyReqs answers this "Send:Project" request by copying a project backup
    ''' into the folder as a .rsp file.
    ''' </summary>
    Public Sub RequestProject()
        If CollabFolder = "" Then Exit Sub
        cFile.WriteTextFile(GenCollabReqFile, "Send:Project", False)
    End Sub
#End Region

#Region "Delete Something"
    Public Sub DeleteChar(ID As Integer, Title As String)
        DeleteSomething("Char", ID, Title)
    End Sub
    Public Sub DeleteScene(ID As Integer, Title As String)
        DeleteSomething("Scene", ID, Title)
    End Sub
    Public Sub DeleteNote(ID As Integer, Title As String)
        DeleteSomething("Note", ID, Title)
    End Sub
    Public Sub DeleteChapter(ID As Integer, Title As String)
        DeleteSomething("Chapter", ID, Title)
    End Sub
    Public Sub DeleteLocation(ID As Integer, Title As String)
        DeleteSomething("Location", ID, Title)
    End Sub
    Public Sub DeleteItem(ID As Integer, Title As String)
        DeleteSomething("Item", ID, Title)
    End Sub

    ''' <summary>
    ''' Writes one line in the "Delete:What:ID:Title" order that ApplyReq splits on ':'.
    ''' </summary>
    Private Sub DeleteSomething(What As String, ID As Integer, Title As String)
        If CollabProject AndAlso CollabFolder <> "" Then
            '// Send a Delete Request
            cFile.WriteTextFile(GenCollabDelFile(), "Delete:" & What & ":" & ID & ":" & Title, False)
        End If
    End Sub

#End Region

#Region "Output Filenames"

    Private Function GenCollabReqFile() As String
        Return GenOutputFile("req")
    End Function

    Private Function GenCollabDelFile() As String
        Return GenOutputFile("del")
    End Function

    Private Function GenDiffFilename() As String
        Return GenOutputFile("xml")
    End Function

    ''' <summary>
    ''' Builds "[user] 001 &lt;ticks&gt;.ext" in the collaboration folder. If that name already
    ''' exists, it tries again with 002, 003 and so on, re-reading Now.Ticks on each pass, until it
    ''' finds an unused name.
    ''' </summary>
    Private Function GenOutputFile(ExtNoDot As String) As String
        Dim strResult As String = ""
        Dim intNum As Integer = 1
        Do
            strResult = IO.Path.Combine(CollabFolder, CollabUserInBraces() & " " & Format(intNum, "000") & " " & Now.Ticks & "." & ExtNoDot)
            intNum += 1
        Loop While cFile.FileExists(strResult)
        Return strResult
    End Function
#End Region

End Class
