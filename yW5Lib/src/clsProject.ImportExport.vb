' Extends the project with paste, custom-export, file import/export, plain-text and autosave code.
' The paste routines read XML into a temporary collection and, when merging, match each record by
' title against the project's records. Records with no match are added with fresh IDs, and every
' pasted record gets an old-to-new ID pair in the caller's collection so that references can be
' remapped. Custom exports are export records keyed by title, and storing one replaces any record
' with the same title. Importers merge XML into a collection and raise an AddedNew* event for each
' index past the count taken before the merge.
Partial Public Class clsProject

    Public Delegate Sub AddedNewChapterEventHandler(ID As Integer)
    Public Delegate Sub AddedNewCharEventHandler(ID As Integer)
    Public Delegate Sub AddedNewItemEventHandler(ID As Integer)
    Public Delegate Sub AddedNewLocationEventHandler(ID As Integer)
    Public Delegate Sub AddedNewSceneEventHandler(ID As Integer)
    Public Delegate Sub HideSplashEventHandler()
    Public Delegate Sub ProgressEventHandler(ProgressString As String)
    Public Delegate Sub RemovedChapterEventHandler(ID As Integer)
    Public Delegate Sub RemovedCharEventHandler(ID As Integer)
    Public Delegate Sub RemovedItemEventHandler(ID As Integer)
    Public Delegate Sub RemovedLocationEventHandler(ID As Integer)
    Public Delegate Sub RemovedSceneEventHandler(ID As Integer)
    Public Delegate Sub SavedChapterEventHandler(ID As Integer)
    Public Delegate Sub SavedCharEventHandler(ID As Integer)
    Public Delegate Sub SavedItemEventHandler(ID As Integer)
    Public Delegate Sub SavedLocationEventHandler(ID As Integer)
    Public Delegate Sub SavedNoteEventHandler(ID As Integer)
    Public Delegate Sub SavedSceneEventHandler(ID As Integer)

#Region "Paste import/export functions"
    ''' <summary>
    ''' With Merge on, a pasted item whose title matches an existing item's title (per StringsEqual)
    ''' is not added; its old ID maps to that existing item's ID, and the first match wins.
    ''' Otherwise the item is added under a new ID. If CreateFromXML fails, nothing is added and
    ''' colChanges is left as it was.
    ''' </summary>
    Private Sub PasteItems(strData As String, ByRef colChanges As BelroZa.XMLClasses.clsCollection(Of clsPair), Merge As Boolean)
        Dim cItemsToPaste As New clsItems
        If cItemsToPaste.CreateFromXML(strData) Then
            For Each cItemToPaste As clsItem In cItemsToPaste
                Dim strCheckTitle As String = cItemToPaste.Title
                ' -1 is the "no match" sentinel; it stays -1 whenever Merge is off, so every
                ' pasted item is then added.
                Dim lngCorrespondingUID As Integer = -1
                If Merge Then
                    For Each cItem As clsItem In Items
                        If SJVars.clsShared.cText.StringsEqual(cItem.Title, strCheckTitle) Then
                            lngCorrespondingUID = cItem.ID
                            Exit For
                        End If
                    Next
                End If
                Dim pPair As New clsPair
                pPair.OldID = cItemToPaste.ID
                If lngCorrespondingUID = -1 Then
                    'Adding item
                    cItemToPaste.ID = 0 'Force new ID
                    AddItem(cItemToPaste) 'ID Auto-assigned
                    ' Read after AddItem returns, so this relies on AddItem writing the assigned
                    ' ID back into the same object.
                    pPair.NewID = cItemToPaste.ID
                Else
                    'Need to link them up
                    pPair.NewID = lngCorrespondingUID
                End If
                ' Keyed by the old ID so later lookups can find the new ID. Example: a pasted item
                ' with ID 5 titled "Sword", merged into a project holding "Sword" as ID 12, yields
                ' the pair 5→12 and adds no item.
                colChanges.Add(pPair, pPair.OldID, Nothing, Nothing)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same title-matching and ID-pairing scheme as PasteItems, but for characters against Chars,
    ''' adding through AddChar.
    ''' </summary>
    Private Sub PasteChars(strData As String, ByRef colChanges As BelroZa.XMLClasses.clsCollection(Of clsPair), Merge As Boolean)
        Dim cCharsToPaste As New clsCharacters
        If cCharsToPaste.CreateFromXML(strData) Then
            For Each cCharToPaste As clsCharacter In cCharsToPaste
                Dim strCheckTitle As String = cCharToPaste.Title
                Dim lngCorrespondingUID As Integer = -1
                If Merge Then
                    For Each cCharacter As clsCharacter In Chars
                        If SJVars.clsShared.cText.StringsEqual(cCharacter.Title, strCheckTitle) Then
                            lngCorrespondingUID = cCharacter.ID
                            Exit For
                        End If
                    Next
                End If
                Dim pPair As New clsPair
                pPair.OldID = cCharToPaste.ID
                If lngCorrespondingUID = -1 Then
                    'Adding character
                    cCharToPaste.ID = 0 'Force new ID
                    AddChar(cCharToPaste) 'ID Auto-assigned
                    pPair.NewID = cCharToPaste.ID
                Else
                    'Need to link them up
                    pPair.NewID = lngCorrespondingUID
                End If
                colChanges.Add(pPair, pPair.OldID, Nothing, Nothing)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same title-matching and ID-pairing scheme as PasteItems, but for locations against
    ''' Locations, adding through AddLocation.
    ''' </summary>
    Private Sub PasteLocs(strData As String, ByRef colChanges As BelroZa.XMLClasses.clsCollection(Of clsPair), Merge As Boolean)
        Dim cLocationsToPaste As New clsLocations
        If cLocationsToPaste.CreateFromXML(strData) Then
            For Each cLocationToPaste As clsLocation In cLocationsToPaste
                Dim strCheckTitle As String = cLocationToPaste.Title
                Dim lngCorrespondingUID As Integer = -1
                If Merge Then
                    For Each cLocation As clsLocation In Locations
                        If SJVars.clsShared.cText.StringsEqual(cLocation.Title, strCheckTitle) Then
                            lngCorrespondingUID = cLocation.ID
                            Exit For
                        End If
                    Next
                End If
                Dim pPair As New clsPair
                pPair.OldID = cLocationToPaste.ID
                If lngCorrespondingUID = -1 Then
                    'Adding location
                    cLocationToPaste.ID = 0 'Force new ID
                    AddLocation(cLocationToPaste) 'ID Auto-assigned
                    pPair.NewID = cLocationToPaste.ID
                Else
                    'Need to link them up
                    pPair.NewID = lngCorrespondingUID
                End If
                colChanges.Add(pPair, pPair.OldID, Nothing, Nothing)
            Next
        End If
    End Sub
#End Region
#Region "Custom Exports"
    ''' <summary>
    ''' An unknown title gives an empty collection. For a known title, the stored IDs go into a
    ''' lookup set, and the project's chapters are then walked in order. The result therefore
    ''' follows the current chapter order, not the stored order, and drops stored IDs that match no
    ''' chapter.
    ''' </summary>
    Public Function ReadCustomExport(ExportTitle As String) As BelroZa.XMLClasses.clsCollection(Of Integer)
        Dim intID As Integer = cExports.IDByTitle(ExportTitle)
        If intID > 0 Then
            Dim cExport As clsExport = cExports.ByID(intID)
            'Decode Chapter data
            Dim colChIDs As New BelroZa.XMLClasses.clsCollection(Of String)
            Dim colChs As New BelroZa.XMLClasses.clsCollection(Of Integer)
            For Each strID As String In cExport.AKAArray
                ' Empty entries are skipped, so a trailing separator adds nothing to the set.
                If strID.Length > 0 Then
                    colChIDs.Add(strID, strID)
                End If
            Next
            For Each cCh As clsChapter In Chapters
                If colChIDs.Contains(cCh.ID) Then colChs.Add(cCh.ID, cCh.ID)
            Next
            Return colChs
        Else
            Return New BelroZa.XMLClasses.clsCollection(Of Integer)
        End If
    End Function
    Public Function ReadCustomExportFilename(ExportTitle As String) As String
        Dim intID As Integer = cExports.IDByTitle(ExportTitle)
        ' IDByTitle must return a positive ID for a found title; any other value is treated as not
        ' found.
        If intID > 0 Then
            Dim cExport As clsExport = cExports.ByID(intID)
            Return cExport.Filename
        Else
            ' An empty string means no export has this title.
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Deletes any export with the same title first, so this path keeps at most one export per
    ''' title. Chapter IDs are joined with a trailing ";" after each, e.g. chapters 3 and 7 give
    ''' "3;7;". The exporter name goes into ImageFile and the format flags into Tags, and QuickSave
    ''' then persists the change.
    ''' </summary>
    Public Sub StoreCustomExport(ExportTitle As String, colChapterIDs As BelroZa.XMLClasses.clsCollection(Of Integer), ByVal ExportFilename As String, EpubExporterName As String, DoMobi As Boolean, DoEpub As Boolean)
        DeleteCustomExport(ExportTitle)
        Dim cExport As New clsExport
        Dim strIDs As String = ""
        For Each strID As String In colChapterIDs
            If strID.Length > 0 Then strIDs &= strID & ";"
        Next
        cExport.Title = ExportTitle
        cExport.ChIDsSemiColonSeparated = strIDs
        cExport.Filename = ExportFilename
        cExport.ImageFile = EpubExporterName
        ' Both flags give "mobi;epub", one flag gives just its name, and neither gives an empty
        ' Tags value.
        If DoMobi And DoEpub Then
            cExport.Tags = "mobi;epub"
        ElseIf DoMobi Then
            cExport.Tags = "mobi"
        ElseIf DoEpub Then
            cExport.Tags = "epub"
        Else
            cExport.Tags = ""
        End If
        cExports.Added(cExport)
        QuickSave()
    End Sub
    ''' <summary>
    ''' Returns True whether or not a record was removed; a title with no record is a no-op.
    ''' </summary>
    Public Function DeleteCustomExport(ExportTitle As String) As Boolean
        Dim intID As Integer = cExports.IDByTitle(ExportTitle)
        If intID > 0 Then
            cExports.RemoveByID(intID)
        End If
        Return True
    End Function
#End Region
#Region "Wrapper for handlers"
    ''' <summary>
    ''' Relays progress messages from cProjectIO as this class's own Progress event, so listeners
    ''' need only subscribe to the project.
    ''' </summary>
    Public Sub ProgressHandler(strProgress As String) Handles cProjectIO.Progress
        RaiseEvent Progress(strProgress)
    End Sub
#End Region
#Region "Handlers for yW5"
    Public Sub UnlockProject(ByVal Filename As String)
        cProjectIO.UnlockProject(Filename)
    End Sub
#End Region
#Region "Exporters"
    ''' <summary>
    ''' The header and the write routine both follow V6File: a V6 file uses XMLHeaderV6 and
    ''' WriteUnicodeForced, otherwise XMLHeaderV5 and the system encoding. If WriteXML reports
    ''' failure, no file is written. The user always sees a message box with the outcome.
    ''' </summary>
    Public Function ExportCharacters(Filename As String) As Boolean
        On Error GoTo Err_Handler
        Dim blnAns As Boolean = True
        Dim strXML As New System.Text.StringBuilder
        If Me.V6File Then
            strXML.AppendLine(Me.cXml.XMLHeaderV6)
        Else
            strXML.AppendLine(modSubs.XMLHeaderV5)
        End If
        If cChars.WriteXML(strXML) = False Then
            blnAns = False
        Else
            If Me.V6File Then
                blnAns = SJVars.clsShared.cFile.WriteUnicodeForced(Filename, strXML.ToString)
            Else
                blnAns = SJVars.clsShared.cFile.WriteFileSysEncoded(Filename, strXML.ToString)
            End If
        End If
        If blnAns Then
            MsgBox("Your data was saved to " & Filename)
            Return blnAns
        Else
            MsgBox("Unable to save file.")
            Return blnAns
        End If
' Reached only on a runtime error. Resume Next continues after the failing statement, so an
' exception in the write still reaches the message box with blnAns False and shows "Unable to save
' file."
Err_Handler:
        blnAns = False
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function
    ''' <summary>
    ''' Same flow as ExportCharacters, but for the items collection.
    ''' </summary>
    Public Function ExportItems(Filename As String) As Boolean
        On Error GoTo Err_Handler
        Dim blnAns As Boolean = True
        Dim strXML As New System.Text.StringBuilder
        If Me.V6File Then
            strXML.AppendLine(Me.cXml.XMLHeaderV6)
        Else
            strXML.AppendLine(modSubs.XMLHeaderV5)
        End If
        If cItems.WriteXML(strXML) = False Then
            blnAns = False
        Else
            If Me.V6File Then
                blnAns = SJVars.clsShared.cFile.WriteUnicodeForced(Filename, strXML.ToString)
            Else
                blnAns = SJVars.clsShared.cFile.WriteFileSysEncoded(Filename, strXML.ToString)
            End If
        End If
        If blnAns Then
            MsgBox("Your data was saved to " & Filename)
            Return blnAns
        Else
            MsgBox("Unable to save file.")
            Return blnAns
        End If
Err_Handler:
        blnAns = False
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function
    ''' <summary>
    ''' Same flow as ExportCharacters, but for the locations collection.
    ''' </summary>
    Public Function ExportLocations(Filename As String) As Boolean
        On Error GoTo Err_Handler
        Dim blnAns As Boolean = True
        Dim strXML As New System.Text.StringBuilder
        If Me.V6File Then
            strXML.AppendLine(Me.cXml.XMLHeaderV6)
        Else
            strXML.AppendLine(modSubs.XMLHeaderV5)
        End If
        If cLocations.WriteXML(strXML) = False Then
            blnAns = False
        Else
            If Me.V6File Then
                blnAns = SJVars.clsShared.cFile.WriteUnicodeForced(Filename, strXML.ToString)
            Else
                blnAns = SJVars.clsShared.cFile.WriteFileSysEncoded(Filename, strXML.ToString)
            End If
        End If
        If blnAns Then
            MsgBox("Your data was saved to " & Filename)
            Return blnAns
        Else
            MsgBox("Unable to save file.")
            Return blnAns
        End If
Err_Handler:
        blnAns = False
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function
#End Region
#Region "Importers"
    ''' <summary>
    ''' The count is taken before merging so that only records appended by UpdateFromXML raise
    ''' AddedNewChar. Example: 4 characters before and 6 after raise events for indices 5 and 6. If
    ''' an error occurs, the handler logs it and Resume Next carries on, so the function returns
    ''' False.
    ''' </summary>
    Public Function ImportCharacters(Filename As String) As Boolean
        On Error GoTo Err_Handler
        Dim blnAns As Boolean
        Dim intStart As Integer = cChars.Count
        blnAns = True
        Dim strData As String = ""
        SJVars.clsShared.cFile.ReadTextAuto(Filename, strData)
        cChars.UpdateFromXML(strData, True, True)
        ' If the merge adds nothing, intStart + 1 exceeds Count and the loop body never runs.
        For intAdd As Integer = intStart + 1 To cChars.Count
            RaiseEvent AddedNewChar(cChars.IDFromIndex(intAdd))
        Next
        Return blnAns
Err_Handler:
        blnAns = False
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function
    ''' <summary>
    ''' Same count-then-notify flow as ImportCharacters, raising AddedNewLocation for appended
    ''' locations.
    ''' </summary>
    Public Function ImportLocations(Filename As String) As Boolean
        On Error GoTo Err_Handler
        Dim blnAns As Boolean
        Dim intStart As Integer = cLocations.Count
        blnAns = True
        Dim strData As String = ""
        SJVars.clsShared.cFile.ReadTextAuto(Filename, strData)
        cLocations.UpdateFromXML(strData, True, True)
        For intAdd As Integer = intStart + 1 To cLocations.Count
            RaiseEvent AddedNewLocation(cLocations.IDFromIndex(intAdd))
        Next
        Return blnAns
Err_Handler:
        blnAns = False
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function
    ''' <summary>
    ''' Same count-then-notify flow as ImportCharacters, raising AddedNewItem for appended items.
    ''' </summary>
    Public Function ImportItems(Filename As String) As Boolean
        On Error GoTo Err_Handler
        Dim blnAns As Boolean
        Dim intStart As Integer = cItems.Count
        blnAns = True
        Dim strData As String = ""
        SJVars.clsShared.cFile.ReadTextAuto(Filename, strData)
        cItems.UpdateFromXML(strData, True, True)
        For intAdd As Integer = intStart + 1 To cItems.Count
            RaiseEvent AddedNewItem(cItems.IDFromIndex(intAdd))
        Next
        Return blnAns
Err_Handler:
        blnAns = False
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function
#End Region
    ''' <summary>
    ''' Builds a plain-text manuscript in chapter and scene order. Each included chapter starts with
    ''' a "[PB]" marker, blank lines and a centred title between asterisks, followed by its exported
    ''' scenes.
    ''' </summary>
    Public Function ExportAsText(SaveSummaries As Boolean, SaveUnused As Boolean) As String
        Dim sbText As New System.Text.StringBuilder
        Dim intID As Integer
        For Each cCh As clsChapter In Chapters
            ' Because the tests are joined with Or, a normal-type chapter is written even when it
            ' is unused and SaveUnused is False.
            If cCh.Unused = False Or cCh.Type = ChapterTypes.ChapterNormal Or SaveUnused Then
                sbText.AppendLine("")
                sbText.AppendLine("")
                sbText.AppendLine("[PB]")
                sbText.AppendLine("")
                sbText.AppendLine("")
                sbText.AppendLine("")
                sbText.AppendLine("")
                sbText.AppendLine("")
                sbText.AppendLine("")
                sbText.AppendLine("<center>*" & cCh.Title & "*")
                sbText.AppendLine("")
                sbText.AppendLine("")
                sbText.AppendLine("")
                For intScPos As Integer = 1 To cCh.SceneCount
                    ' Scene positions are 1-based, and the default indexer of the chapter returns
                    ' the scene ID at each position.
                    intID = cCh(intScPos)
                    Dim cSc As clsScene = SceneByID(intID)
                    ' Skips a scene only when it is flagged for conditional export and text export
                    ' is not enabled for it.
                    If (cSc.ExportCondSpecific = True And cSc.ExportWhenText = False) = False Then
                        ' Unused scenes are left out unless SaveUnused is True.
                        If (SaveUnused = False And cSc.Unused = True) = False Then
                            ' With summaries on, each scene's title and description come before
                            ' its converted text.
                            If SaveSummaries Then
                                sbText.AppendLine(cSc.Title)
                                sbText.AppendLine("")
                                If SaveSummaries Then
                                    sbText.AppendLine(cSc.DescText)
                                    sbText.AppendLine("")
                                    sbText.AppendLine("")
                                End If
                            End If
                            sbText.AppendLine(cSc.ConvertedToPlainText)
                            sbText.AppendLine("")
                            ' A "* * *" separator goes between scenes, never after the last one,
                            ' and only when the next scene in the chapter is not unused.
                            If intScPos < cCh.SceneCount Then
                                If SceneByChID(cCh.ID, intScPos + 1).Unused = False Then
                                    sbText.AppendLine("<center>* * *")
                                    sbText.AppendLine("")
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
        Return sbText.ToString
    End Function

    ''' <summary>
    ''' Saves only while save tokens are pending. Nothing here clears colSaveTokens, so after a
    ''' failed Save(True) the count stays above zero and a later tick tries again.
    ''' </summary>
    Private Sub SaveTimer_Tick(sender As Object, e As EventArgs) Handles SaveTimer.Tick
        If colSaveTokens.Count > 0 Then
            SJVars.clsShared.cLog.AddAction("Triggering auto save. Token count: " & colSaveTokens.Count, "", "")
            RaiseEvent Progress("Autosaving project")
            If Not Save(True) Then
                RaiseEvent Progress("Autosave failed")
                SJVars.clsShared.cLog.AddAction("Auto save failed, keeping save tokens", "", "")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Maps a pasted record's ID in the source data to the ID it has in this project, either newly
    ''' assigned or a title-matched existing ID.
    ''' </summary>
    Private Class clsPair
        Public OldID As Integer
        Public NewID As Integer
    End Class
End Class
