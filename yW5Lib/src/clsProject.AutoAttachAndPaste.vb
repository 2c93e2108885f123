' Adds project-wide services to the project class: word-count logging, chapter and scene
' filtering, running word totals per chapter, attaching items, locations and characters to scenes
' by finding their names in scene text, tag lists, and copying and pasting chapters or scenes as
' XML text. Packaging goes downward: PackageChapters gathers its scene IDs and calls
' PackageScenes, which gathers the distinct location, item and character IDs those scenes
' reference and writes those sections ahead of the SCENES block. Pasting reads the same text in
' reverse. Items, locations and characters are pasted first to build old-to-new ID maps, then
' scenes are rebuilt, remapped through UpdateObjectIDs and added with their ID reset to 0, and the
' ID read back afterward is used as the new one.
Imports SJVars
Imports BelroZa.XMLClasses
Imports System.Text
Partial Public Class clsProject

    ''' <summary>
    ''' Passes WithUnused straight to the word log's LatestDiff and returns its result unchanged.
    ''' </summary>
    Public Function LatestWCDiff(ByVal WithUnused As Boolean) As Integer
        Dim intDiff As Integer = mvarWordLogs.LatestDiff(WithUnused)
        Return intDiff
    End Function


    Public Sub UpdateWCLog()
        Try
            ' Hands both current totals, with and without unused text, to the word log. A failure
            ' is only logged, so callers such as RecalcProgressive carry on.
            mvarWordLogs.UpdateCount(Wordcount, WordcountWithUnused)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Public Function AllChapters() As clsCollection(Of clsChapter)

        ' Passing -1 for both BookID and PartID turns off the book and part checks, because
        ' FilteredChapters only filters on IDs above zero. Both flags are True, so no chapter is
        ' excluded.
        Return FilteredChapters(True, True, -1, -1)
    End Function

    Public Function AllChaptersUsedAllTypes() As clsCollection(Of clsChapter)

        ' Same as AllChapters but drops unused chapters, while keeping chapters of every type.
        Return FilteredChapters(False, True, -1, -1)

    End Function

    Public Function AllChaptersUsedNoInfoType() As clsCollection(Of clsChapter)

        ' Keeps only used chapters of the normal type, so info-type chapters and unused ones are
        ' dropped.
        Return FilteredChapters(False, False, -1, -1)

    End Function

    Public Function FilteredChapters(ByVal WithUnused As Boolean, _
                                     ByVal WithInfoType As Boolean, _
                                     ByVal BookID As Integer, _
                                     ByVal PartID As Integer) As clsCollection(Of clsChapter)
        ' returns a list of chapters (optionally all, or only for selected Book/Part)
        ' Keys are the chapter IDs
        Dim colFiltered As New clsCollection(Of clsChapter)
        ' A BookID or PartID of 0 or below means "any", which sets these flags to False.
        Dim blnCheckBook As Boolean
        Dim blnCheckPart As Boolean

        blnCheckBook = BookID > 0
        blnCheckPart = PartID > 0

        For Each objCh As clsChapter In Chapters
            ' Each bracket passes when the chapter matches or that filter is switched off. For
            ' example, WithUnused False, WithInfoType True, BookID 2 and PartID -1 keep every used
            ' chapter of book 2, of any type and in any part. The result keeps the project's
            ' chapter order.
            If (objCh.BookID = BookID Or blnCheckBook = False) _
            AndAlso (objCh.PartID = PartID Or blnCheckPart = False) _
            AndAlso (objCh.Unused = False Or WithUnused = True) _
            AndAlso (objCh.Type = ChapterTypes.ChapterNormal Or WithInfoType = True) Then
                ' Keyed by the chapter ID as text, so callers can look a chapter up with CStr(ID).
                colFiltered.Add(objCh, CStr(objCh.ID))
            End If
        Next

        Return colFiltered

    End Function


    Public Function SceneIDsInOrder(ByVal WithUnused As Boolean) As clsCollection(Of Integer)
        ' Uses every project chapter in its stored order.
        Return SceneIDsInOrder(Me.Chapters.colObjects, WithUnused)
    End Function

    Public Function SceneIDsInOrder(ByVal colChapters As clsCollection(Of clsChapter), _
                                    ByVal WithUnused As Boolean) As clsCollection(Of Integer)
        'Returns scene IDs in order

        Dim colNewScenes As New clsCollection(Of Integer)
        Dim intScID As Integer

        ' Output order is chapter order, then scene position inside each chapter. For example,
        ' chapter A is used and holds scene 5 (unused) and scene 7, and chapter B is unused and
        ' holds scene 9. With WithUnused False this gives 7; with True it gives 5, 7, 9.
        For Each Ch As clsChapter In colChapters
            If WithUnused Then
                ' Scene positions within a chapter run from 1 to SceneCount.
                For i As Integer = 1 To Ch.SceneCount
                    intScID = Ch.SceneIDByIndex(i)
                    colNewScenes.Add(intScID)
                Next
            ElseIf Ch.Unused Then
                ' Skip - all these scenes are also Unused
            Else
                For i As Integer = 1 To Ch.SceneCount
                    intScID = Ch.SceneIDByIndex(i)
                    ' Inside a used chapter, each scene's own Unused flag still has to be checked.
                    If SceneByID(intScID).Unused Then
                        ' Skip unused scene
                    Else
                        colNewScenes.Add(intScID)
                    End If
                Next
            End If
        Next

        Return colNewScenes

    End Function

    Private Sub ZipCurrentProject()
        Try
            ' Zips the project file into today's backup folder; a failure is only logged.
            cProjectIO.ZipCurrentProject(Me.FileWithPath, Me.TodaysBackupFolder)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub MakeSubFolders()
        ' All five calls share one Try, so the first failure skips the folders after it.
        Try
            clsShared.cFile.MkMissingDir(Me.AutobackupsFolder)
            clsShared.cFile.MkMissingDir(Me.TodaysBackupFolder)
            clsShared.cFile.MkMissingDir(Me.ExportFolder)
            clsShared.cFile.MkMissingDir(Me.LogsFolder)
            clsShared.cFile.MkMissingDir(Me.ImagesFolder)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#Region " Progressive count "

    ''' <summary>
    ''' Sets every chapter's ProgressiveCount to the running word total and returns the grand total.
    ''' Used normal chapters add their ChapterWordcount. Unused normal chapters and non-normal
    ''' chapters get the total so far. Example: normal 1000, info, normal unused 500, normal 200
    ''' gives 1000, 1000, 1000, 1200 and returns 1200.
    ''' </summary>
    Public Function RecalcProgressive() As Integer
        ' Recalcs the running total for each chapter
        Static blnRecalculatingProg As Boolean

        Dim intCurrentTotal As Integer = 0

        ' Prevent too many recalcs at once
        ' Only update when caller is outer sub - don't update for each Chapter
        If blnRecalculatingProg = True Then Exit Function
        blnRecalculatingProg = True

        Try
            intCurrentTotal = 0
            For Each Ch As clsChapter In Me.Chapters
                If Ch.Type = ChapterTypes.ChapterNormal Then
                    If Ch.Unused Then
                        ' Leave it at the current total
                    Else
                        intCurrentTotal += ChapterWordcount(Ch, False)
                    End If
                    ' Unused normal chapters still get a value, equal to the total reached before
                    ' them.
                    Ch.ProgressiveCount = intCurrentTotal
                Else
                    Ch.ProgressiveCount = intCurrentTotal
                End If
            Next

            RecalcProgressive = intCurrentTotal
            ' The word log is updated only after all chapter totals are set.
            UpdateWCLog()

            blnRecalculatingProg = False
        Catch ex As Exception
            ' The flag must be cleared here as well; otherwise it would stay True and every later
            ' call would exit at once.
            blnRecalculatingProg = False
            RecalcProgressive = 0
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

#End Region

#Region " Autoattach "

    ''' <summary>
    ''' Clears the project, then sets the V6 flag, so CriticalSave sees the caller's choice whatever
    ''' Clear does to the flag. Returns whether that save succeeded.
    ''' </summary>
    Public Function CreateEmptyProject(ByVal V6Project As Boolean) As Boolean

        Clear(True)

        mvarV6 = V6Project
        If CriticalSave() Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Scans every scene of every chapter, unused ones included. For each item not yet attached, it
    ''' tries the title, then each non-empty AKA, using TextContainsTitle. It only adds links and
    ''' never removes them. An error is logged and shown, and the scenes after it are left
    ''' unscanned.
    ''' </summary>
    Public Sub AutoAttachItems()
        Dim intCount As Integer
        Dim objItem As clsItem
        Dim objScene As clsScene
        Dim strText As String

        Try

            For Each objCh As clsChapter In Chapters
                For intCount = 1 To objCh.SceneCount
                    objScene = SceneByID(objCh.SceneIDByIndex(intCount))
                    ' Converted to plain text once per scene and reused for every item.
                    strText = objScene.ConvertedToPlainText
                    For Each objItem In Items
                        If objScene.ContainsItemID(objItem.ID) Then
                            ' alreayd attached
                        Else
                            If TextContainsTitle(strText, objItem.Title) Then
                                objScene.AddItemByID(objItem.ID)
                            Else
                                ' Try all AKAs:
                                For Each strAKA As String In objItem.AKAArray
                                    If strAKA = "" Then
                                    Else
                                        If TextContainsTitle(strText, strAKA) Then
                                            objScene.AddItemByID(objItem.ID)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                Next
            Next

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            clsShared.cShowError.ShowErr(ex, System.Reflection.MethodBase.GetCurrentMethod, "")
        End Try

    End Sub

    ''' <summary>
    ''' Same pass as AutoAttachItems, applied to locations and the scene's location list.
    ''' </summary>
    Public Sub AutoAttachLocations()
        Dim intCount As Integer
        Dim objLoc As clsLocation
        Dim objScene As clsScene
        Dim strText As String

        Try

            For Each objCh As clsChapter In Chapters
                For intCount = 1 To objCh.SceneCount
                    objScene = SceneByID(objCh.SceneIDByIndex(intCount))
                    strText = objScene.ConvertedToPlainText
                    For Each objLoc In Locations
                        If objScene.ContainsLocID(objLoc.ID) Then
                            ' alreayd attached
                        Else
                            If TextContainsTitle(strText, objLoc.Title) Then
                                objScene.AddLocationByID(objLoc.ID)
                            Else
                                ' Try all AKAs:
                                For Each strAKA As String In objLoc.AKAArray
                                    If strAKA = "" Then
                                    Else
                                        If TextContainsTitle(strText, strAKA) Then
                                            objScene.AddLocationByID(objLoc.ID)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                Next
            Next

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            clsShared.cShowError.ShowErr(ex, System.Reflection.MethodBase.GetCurrentMethod, "")
        End Try

    End Sub

    ''' <summary>
    ''' Same pass for characters, but FullName is tried between the title and the AKAs.
    ''' </summary>
    Public Sub AutoAttachCharacters()
        Dim intCount As Integer
        Dim objChar As clsCharacter
        Dim objScene As clsScene
        Dim strText As String

        Try

            For Each objCh As clsChapter In Chapters
                For intCount = 1 To objCh.SceneCount
                    objScene = SceneByID(objCh.SceneIDByIndex(intCount))
                    strText = objScene.ConvertedToPlainText
                    For Each objChar In Chars
                        If objScene.ContainsCharID(objChar.ID) Then
                            ' alreayd attached
                        Else
                            If TextContainsTitle(strText, objChar.Title) Then
                                objScene.AddCharByID(objChar.ID)
                            ElseIf TextContainsTitle(strText, objChar.FullName) Then
                                objScene.AddCharByID(objChar.ID)
                            Else
                                ' Try all AKAs:
                                For Each strAKA As String In objChar.AKAArray
                                    If strAKA = "" Then
                                    Else
                                        If TextContainsTitle(strText, strAKA) Then
                                            objScene.AddCharByID(objChar.ID)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                Next
            Next

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            clsShared.cShowError.ShowErr(ex, System.Reflection.MethodBase.GetCurrentMethod, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns False for a blank or whitespace-only title. Otherwise it returns True on a
    ''' case-sensitive substring match. Only titles containing a space are retried ignoring case. So
    ''' "Old Mill" matches "the old mill", but "Mill" does not match "mill". Matching is by
    ''' substring, not whole word, so "Ann" matches "Anne".
    ''' </summary>
    Private Function TextContainsTitle(ByVal PlainText As String, ByVal Title As String) As Boolean

        TextContainsTitle = False

        If Title.Trim = "" Then Exit Function

        If PlainText.Contains(Title) = True Then
            ' Easy to spot:
            Return True
        ElseIf Title.Contains(" ") = True Then
            ' E.g. Main char name has spaces:
            ' also accept a match that differs only in case
            If InStr(PlainText, Title, CompareMethod.Text) > 0 Then
                Return True
            End If
        End If
    End Function

#End Region    ' Autoattach

    ''' <summary>
    ''' Returns True only when an entry equals StringToFind exactly, case included. A Nothing or
    ''' empty array gives False, and so does an error, which is logged. The array is passed ByRef
    ''' but never changed.
    ''' </summary>
    Public Function AKAContains(ByRef AKAArray() As String, _
                                            ByVal StringToFind As String) As Boolean

        AKAContains = False
        Try
            If AKAArray Is Nothing Then
            ElseIf AKAArray.Length = 0 Then

            Else
                For Each s As String In AKAArray
                    If s = StringToFind Then
                        Return True
                    End If
                Next
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function


#Region " Tags used "

    ''' <summary>
    ''' Builds distinct scene tags in first-seen order. With WithUnused False, a scene counts only
    ''' if both the scene and its chapter are used. Tags are keyed by their own text, so Contains
    ''' removes duplicates. Whitespace-only tags are skipped, but tags are stored untrimmed.
    ''' </summary>
    Public Function SceneTags(ByVal WithUnused As Boolean) As clsCollection(Of String)

        ' Returns list of distinct tags. Key is tag, object is tag.
        Dim colTags As New clsCollection(Of String)
        Dim strOne As String

        ' A tag is included if it is used on any Scene in an non-unused chapter.

        For Each objScene As clsScene In Scenes
            ' Or does not short-circuit, so ChapterByID runs for every scene even when WithUnused
            ' is True.
            If (WithUnused = True _
            Or ChapterByID(objScene.BelongsToChID).Unused = False) _
            AndAlso (WithUnused = True _
            Or objScene.Unused = False) Then

                ' We wish to use this scene

                For Each strOne In objScene.SplitTags
                    If strOne.Trim = "" Then
                        ' Skip
                    ElseIf colTags.Contains(strOne) Then
                    Else
                        colTags.Add(strOne, strOne)
                    End If
                Next
            End If
        Next

        Return colTags

    End Function

    ''' <summary>
    ''' Distinct tags of all locations in first-seen order; locations have no unused filter here.
    ''' </summary>
    Public Function LocationTags() As clsCollection(Of String)

        ' Returns list of distinct tags. Key is tag, object is tag.
        Dim colTags As New clsCollection(Of String)
        Dim strOne As String

        ' A tag is included if it is used on any Location
        For Each objLoc As clsLocation In Locations
            For Each strOne In objLoc.SplitTags
                If strOne.Trim = "" Then
                    ' Skip
                ElseIf colTags.Contains(strOne) Then
                Else
                    colTags.Add(strOne, strOne)
                End If
            Next
        Next

        Return colTags

    End Function

    ''' <summary>
    ''' Distinct tags of all items, built the same way as LocationTags.
    ''' </summary>
    Public Function ItemTags() As clsCollection(Of String)

        ' Returns list of distinct tags. Key is tag, object is tag.
        Dim colTags As New clsCollection(Of String)
        Dim strOne As String

        ' A tag is included if it is used on any Item
        For Each objItem As clsItem In Items
            For Each strOne In objItem.SplitTags
                If strOne.Trim = "" Then
                    ' Skip
                ElseIf colTags.Contains(strOne) Then
                Else
                    colTags.Add(strOne, strOne)
                End If
            Next
        Next

        Return colTags

    End Function


    ''' <summary>
    ''' Distinct tags of all characters, built the same way as LocationTags.
    ''' </summary>
    Public Function CharTags() As clsCollection(Of String)

        ' Returns list of distinct tags. Key is tag, object is tag.
        Dim colTags As New clsCollection(Of String)
        Dim strOne As String

        ' A tag is included if it is used on any Character
        For Each objChar As clsCharacter In Chars
            For Each strOne In objChar.SplitTags
                If strOne.Trim = "" Then
                    ' Skip
                ElseIf colTags.Contains(strOne) Then
                Else
                    colTags.Add(strOne, strOne)
                End If
            Next
        Next

        Return colTags

    End Function

#End Region


    ''' <summary>
    ''' Sorts the character list, then raises SavedChar with the ID of the character now first.
    ''' Nothing is raised when there are no characters.
    ''' </summary>
    Public Sub SortCharAlpha()
        Me.cChars.AlphaSortMajorMinor()
        If Me.cChars.Count > 0 Then
            RaiseEvent SavedChar(Me.cChars.CharByIndex(1).ID)
        End If
    End Sub


    ''' <summary>
    ''' Returns True at the first scene that is locked or being edited externally, checking all
    ''' scenes including unused ones.
    ''' </summary>
    Public Function AnyScenesLocked() As Boolean

        AnyScenesLocked = False
        For Each objScene As clsScene In Me.Scenes
            If objScene.Locked Or objScene.EditingExternal Then
                Return True
            End If
        Next
    End Function

#Region " Copy/paste chapters or scenes "

    ''' <summary>
    ''' Produces LOCATIONS, ITEMS, CHARACTERS and SCENES from PackageScenes, followed by a CHAPTERS
    ''' block. The scene IDs of all chapters are gathered in chapter order, then in scene order
    ''' within each chapter.
    ''' </summary>
    Public Function PackageChapters(ByVal colChIDs As clsCollection(Of Integer)) As String
        Dim sb As New StringBuilder
        Dim sbChList As New StringBuilder
        Dim intScID As Integer
        Dim objCh As clsChapter
        Dim colScIDs As New clsCollection(Of Integer)

        sbChList.AppendLine("<CHAPTERS>")

        For Each intChID As Integer In colChIDs
            objCh = ChapterByID(intChID)
            objCh.DataAsXML()
            For i As Integer = 1 To objCh.SceneCount
                intScID = objCh.SceneIDByIndex(i)
                colScIDs.Add(intScID)
            Next
            sbChList.AppendLine(objCh.DataAsXML)
        Next

        sbChList.AppendLine("</CHAPTERS>")

        ' Scenes and the objects they reference come before the chapters in the output.
        sb.AppendLine(PackageScenes(colScIDs))
        sb.AppendLine(sbChList.ToString)

        Return sb.ToString

    End Function


    ''' <summary>
    ''' Writes each scene's XML into a SCENES block and gathers the distinct character, item and
    ''' location IDs the scenes reference. Each ID is keyed by its text to drop repeats, so scenes 3
    ''' and 4 that both list character 12 add it once.
    ''' </summary>
    Public Function PackageScenes(ByVal colScIDs As clsCollection(Of Integer)) As String
        Dim sb As New StringBuilder
        Dim sbScList As New StringBuilder
        Dim strOut As String = ""
        Dim objScene As clsScene
        Dim colChars As New clsCollection(Of Integer)
        Dim colItems As New clsCollection(Of Integer)
        Dim colLocs As New clsCollection(Of Integer)
        Dim intLocID As Integer, intItemID As Integer, intCharID As Integer

        sbScList.AppendLine("<SCENES>")

        For Each intScID As Integer In colScIDs
            objScene = SceneByID(intScID)
            strOut = objScene.DataAsXML(True)
            For i As Integer = 1 To objScene.CharCount
                intCharID = objScene.CharIDByIndex(i)
                If colChars.Contains(CStr(intCharID)) Then
                    ' Already there
                Else
                    colChars.Add(intCharID, CStr(intCharID))
                End If
            Next i
            For i As Integer = 1 To objScene.ItemCount
                intItemID = objScene.ItemIDByIndex(i)
                If colItems.Contains(CStr(intItemID)) Then
                Else
                    colItems.Add(intItemID, CStr(intItemID))
                End If
            Next i
            For i As Integer = 1 To objScene.LocationCount
                intLocID = objScene.LocationIDByIndex(i)
                If colLocs.Contains(CStr(intLocID)) Then
                Else
                    colLocs.Add(intLocID, CStr(intLocID))
                End If
            Next
            sbScList.AppendLine(strOut)
        Next
        sbScList.AppendLine("</SCENES>")

        ' Referenced objects are written before the scenes, matching paste order, where their
        ' old-to-new ID maps must exist before scenes are remapped.
        sb.AppendLine(PackageLocations(colLocs))
        sb.AppendLine(PackageItems(colItems))
        sb.AppendLine(PackageChars(colChars))
        sb.Append(sbScList.ToString)

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Wraps the XML of each listed location in a LOCATIONS element, in the order given.
    ''' </summary>
    Public Function PackageLocations(ByVal colLocIDs As clsCollection(Of Integer)) As String
        Dim sbList As New StringBuilder

        sbList.AppendLine("<LOCATIONS>")
        For Each intID As Integer In colLocIDs
            sbList.AppendLine(LocationByID(intID).DataAsXML)
        Next
        sbList.AppendLine("</LOCATIONS>")
        Return sbList.ToString
    End Function

    ''' <summary>
    ''' Wraps the XML of each listed item in an ITEMS element, in the order given.
    ''' </summary>
    Public Function PackageItems(ByVal colItemIDs As clsCollection(Of Integer)) As String
        Dim sbList As New StringBuilder

        sbList.AppendLine("<ITEMS>")
        For Each intID As Integer In colItemIDs
            sbList.AppendLine(ItemByID(intID).DataAsXML)
        Next
        sbList.AppendLine("</ITEMS>")
        Return sbList.ToString
    End Function

    ''' <summary>
    ''' Wraps the XML of each listed character in a CHARACTERS element, in the order given.
    ''' </summary>
    Public Function PackageChars(ByVal colCharIDs As clsCollection(Of Integer)) As String
        Dim sbList As New StringBuilder

        sbList.AppendLine("<CHARACTERS>")
        For Each intID As Integer In colCharIDs
            sbList.AppendLine(CharByID(intID).DataAsXML)
        Next
        sbList.AppendLine("</CHARACTERS>")
        Return sbList.ToString
    End Function

    ''' <summary>
    ''' Rebuilds the pasted chapters, and their scenes, inside this project. Merge is only passed on
    ''' to the item, location and character paste steps. Nothing is added unless both the scene and
    ''' chapter sections parse.
    ''' </summary>
    Public Sub PasteChapters(ByVal strData As String, _
                                    ByVal Merge As Boolean)
        Dim colOldNewLocIDs As New clsCollection(Of clsPair)
        Dim colOldNewItemIDs As New clsCollection(Of clsPair)
        Dim colOldNewCharIDs As New clsCollection(Of clsPair)
        Dim objScenes As New clsScenes
        Dim objScene As clsScene
        Dim intScID As Integer, intNewScID As Integer
        Dim objCh As clsChapter
        Dim objChapters As clsChapters
        Dim colScIDs As New clsCollection(Of Integer)

        ' These calls fill the old-to-new ID maps that UpdateObjectIDs reads, so they must run
        ' before any scene is added.
        PasteItems(strData, colOldNewItemIDs, Merge)
        PasteLocs(strData, colOldNewLocIDs, Merge)
        PasteChars(strData, colOldNewCharIDs, Merge)
        ' If pasting from chapter view, there are new Locs/Items/Chars
        ' If pasting from Scene view to a different chapter, Locs/Items/Chars may or may not be new
        ' All must be checked and pasted if new

        If objScenes.CreateFromXML(ProjectPath, strData, True, False, Me.V6File) Then
            objChapters = New clsChapters
            If objChapters.CreateFromXML(strData) Then
                For Each objCh In objChapters
                    ' ID is set to 0 before AddChapter, and objCh.ID is then read as the chapter's
                    ' new ID for BelongsToChID.
                    objCh.ID = 0
                    AddChapter(objCh)
                    ' The list is reused for each chapter, so it is cleared first.
                    colScIDs.Clear()
                    For i As Integer = 1 To objCh.SceneCount
                        intScID = objCh.SceneIDByIndex(i)
                        colScIDs.Add(intScID)
                    Next
                    ' The chapter's scene list still holds the source IDs, so it is emptied. It is
                    ' then refilled in the same order with the new IDs.
                    objCh.RemoveAllScenes()
                    For Each intScID In colScIDs
                        If objScenes.Contains(intScID) Then
                            objScene = objScenes.SceneByID(intScID)
                            objScene.BelongsToChID = objCh.ID
                            objScene.ID = 0
                            ' Unlike PasteScenes, the scene is added before its references are
                            ' remapped.
                            cScenes.AddScene(objScene)
                            ' now have to update Loc/Item/Char refs
                            UpdateObjectIDs(objScene, colOldNewLocIDs, colOldNewItemIDs, colOldNewCharIDs)
                            ' Clears the copied RTF file name before SaveRTFV5 writes the scene's
                            ' text under ProjectPath.
                            objScene.ClearRTFFilename()
                            objScene.SaveRTFV5(ProjectPath)
                            intNewScID = objScene.ID
                            objCh.AddSceneID(intNewScID)
                        Else
                            ' A scene listed by a chapter but missing from the SCENES block is
                            ' logged and left out of that chapter.
                            clsShared.cLog.AddAction("Scene ID " & CStr(intScID) & _
                                                                " not found during chapter paste", "", "")
                        End If
                    Next
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds every pasted scene to chapter ChID in the order the XML gives. Each scene's references
    ''' are remapped and its ID reset to 0 before it is added.
    ''' </summary>
    Public Sub PasteScenes(ByVal ChID As Integer, ByVal strData As String, _
                                    ByVal Merge As Boolean)
        Dim colOldNewLocIDs As New clsCollection(Of clsPair)
        Dim colOldNewItemIDs As New clsCollection(Of clsPair)
        Dim colOldNewCharIDs As New clsCollection(Of clsPair)
        Dim objScenes As New clsScenes

        PasteItems(strData, colOldNewItemIDs, Merge)
        PasteLocs(strData, colOldNewLocIDs, Merge)
        PasteChars(strData, colOldNewCharIDs, Merge)
        ' If pasting from chapter view, there are new Locs/Items/Chars
        ' If pasting from Scene view to a different chapter, Locs/Items/Chars may or may not be new
        ' All must be checked and pasted if new

        If objScenes.CreateFromXML(ProjectPath, strData, True, False, Me.V6File) Then
            For Each objSc As clsScene In objScenes
                UpdateObjectIDs(objSc, colOldNewLocIDs, colOldNewItemIDs, colOldNewCharIDs)
                objSc.ID = 0
                AddSceneToProjectAndChapter(objSc, ChID)
                objSc.ClearRTFFilename()
                objSc.SaveRTFV5(ProjectPath)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Replaces a scene's item, character and location IDs with the new IDs from the old-to-new
    ''' maps, looked up by old ID as text, so every referenced ID needs an entry. For example,
    ''' characters 4 and 9 with map 4→21 and 9→22 become 21 and 22, keeping their order. The new IDs
    ''' are gathered before RemoveAll because the index reads need the old list intact.
    ''' </summary>
    Private Sub UpdateObjectIDs(ByRef Sc As clsScene, _
                                   ByVal colNewLocIDs As clsCollection(Of clsPair), _
                                   ByVal colNewItemIDs As clsCollection(Of clsPair), _
                                   ByVal colNewCharIDs As clsCollection(Of clsPair))
        ' Set Scene to new Loc, Char, Item IDs

        Dim intID As Integer
        Dim colTempIDs As New clsCollection(Of Integer)

        ' The temporary list is shared by all three kinds, so it is cleared before each pass.
        colTempIDs.Clear()

        For i As Integer = 1 To Sc.ItemCount
            intID = Sc.ItemIDByIndex(i)
            colTempIDs.Add(colNewItemIDs(CStr(intID)).NewID)
        Next
        Sc.RemoveAllItems()
        For Each intID In colTempIDs
            Sc.AddItemByID(intID)
        Next

        colTempIDs.Clear()

        For i As Integer = 1 To Sc.CharCount
            intID = Sc.CharIDByIndex(i)
            colTempIDs.Add(colNewCharIDs(CStr(intID)).NewID)
        Next
        Sc.RemoveAllChar()
        For Each intID In colTempIDs
            Sc.AddCharByID(intID)
        Next

        colTempIDs.Clear()

        For i As Integer = 1 To Sc.LocationCount
            intID = Sc.LocationIDByIndex(i)
            colTempIDs.Add(colNewLocIDs(CStr(intID)).NewID)
        Next
        Sc.RemoveAllLoc()
        For Each intID In colTempIDs
            Sc.AddLocationByID(intID)
        Next

    End Sub

#End Region

End Class
