' Holds the shared data of a scene (time offsets, durations, export switches, status fields,
' notes, and ID lists of characters, locations and items) and turns it into and out of a SCENE XML
' fragment. The text itself comes from the MustOverride members, which supply plain text, RTF and
' markup. Word and letter counts are cached and recomputed lazily whenever UpdateCount is set.
' Loading goes through CreateFromXML, which clears the scene and reads the V6 flag and word count
' before calling UpdateFromXML, because UpdateFromXML relies on both to choose the content element
' and decide whether to recount. The ID lists are 1-based, and the first character doubles as the
' viewpoint.
Imports SJVars

''' <summary>
''' Builds on clsBase: Clear calls BaseClear first, DataAsXML appends BaseDataAsXML right after the
''' opening SCENE tag, and UpdateFromXML stops early unless BaseCreateFromXML succeeds.
''' </summary>
Public MustInherit Class clsSceneBase
    Inherits BelroZa.XMLClasses.clsBase

    Public AddedToProject As Boolean
    ''' <summary>
    ''' Dirty flag for the cached counts. When True, the next read of Wordcount or Lettercount
    ''' recounts from the plain text and then resets it. Clear sets it, and UpdateFromXML sets it
    ''' only when the loaded word count is zero.
    ''' </summary>
    Friend UpdateCount As Boolean

    ''' <summary>
    ''' Cached plain-text form of the scene. DoCount and ConvertedToPlainText read it only after
    ''' ConvertToPlainIfNec has run, and Clear empties it.
    ''' </summary>
    Friend mvarPlainText As String = ""

    Friend LastConvertedToPlain As Date

    ''' <summary>
    ''' ForceNewRTFFile sets this flag together with clearing the file name, and Clear resets it.
    ''' </summary>
    Friend RTFNeedsSaving As Boolean 'This needs to be set so that Scene.SaveRTFV5 will save the RTF file

    Friend mvarLastUpdated As Date      'The scene was last modified
    Friend mvarVersion As Integer       'Rather pointless now - was used for reloading scenes
    Friend mvarEditingExternal As Boolean

    ''' <summary>
    ''' Also feeds the V6 RTF filename, and DataAsXML writes it even when it is zero.
    ''' </summary>
    Friend mvarBelongsToChID As Integer 'Which chapter do we belong to?

    ''' <summary>
    ''' Chooses the storage form. V6 scenes carry their text as markup in SceneContent and get a
    ''' filename built from chapter and ID. Other scenes keep a stored RTFFile name and may embed
    ''' RTF.
    ''' </summary>
    Friend mvarV6 As Boolean 'Is the scene YW6?

    Friend mvarConflict As String = "" 'A note about the scene's conflict
    Friend mvarGoal As String = "" 'A note about the scene's goals

    Friend mvarOutcome As String = ""

    ''' <summary>
    ''' Start offset of the scene as day, hour and minute counts, which StartDate combines. Each is
    ''' written to XML only when nonzero.
    ''' </summary>
    Friend mvarMinute As Integer
    Friend mvarHour As Integer
    Friend mvarDay As Integer

    ''' <summary>
    ''' Duration parts, written to XML only when nonzero and read back as plain integers with no
    ''' range check.
    ''' </summary>
    Friend mvarLastsMinutes As Integer
    Friend mvarLastsHours As Integer
    Friend mvarLastsDays As Integer

    ''' <summary>
    ''' Per-format export switches. Each is written to XML only when True, and CreateFromXML reads
    ''' them back before UpdateFromXML runs.
    ''' </summary>
    Friend mvarExportCondSpecific As Boolean
    Friend mvarExportWhenRTF As Boolean
    Friend mvarExportWhenRTFChapters As Boolean
    Friend mvarExportWhenHTML As Boolean
    Friend mvarExportWhenText As Boolean
    Friend mvarExportWhenLaTeX As Boolean

    ''' <summary>
    ''' Six slots, indices 0 to 5. Serialization uses only 1 to 4 and turns a zero in those slots
    ''' into 1 on both write and read.
    ''' </summary>
    Friend mvarField(5) As Integer

    Friend mvarReactionScene As Boolean

    Friend mvarSubplot As Boolean

    ''' <summary>
    ''' Starts at 1 and is written to XML for every scene, whatever its value.
    ''' </summary>
    Friend mvarStatus As Integer = 1
    ''' <summary>
    ''' Cached counts, refreshed by DoCount and written to XML exactly as stored.
    ''' </summary>
    Friend mvarWordCount As Integer
    Friend mvarLetterCount As Integer

    ''' <summary>
    ''' Stored RTF path for non-V6 scenes. FileIsClosed opens it directly, and RTFFilename ignores
    ''' it once the scene is V6.
    ''' </summary>
    Friend mvarRTFFile As String = ""
    Friend mvarLocked As Boolean

    ''' <summary>
    ''' When True, SpecificDateTime is both written and read back. When False neither happens, so a
    ''' reload leaves SpecificDateTime at its previous value.
    ''' </summary>
    Public SpecificDateMode As Boolean
    Public SpecificDateTime As Date


    Friend mvarAppendToPrevious As Boolean

    ''' <summary>
    ''' 1-based ID lists. Each ID is added with itself as the key, and item 1 of CharIDs is what
    ''' ViewPointID reports.
    ''' </summary>
    Friend CharIDs As New BelroZa.XMLClasses.clsCollection(Of Integer)
    Friend LocIDs As New BelroZa.XMLClasses.clsCollection(Of Integer)
    Friend ItemIDs As New BelroZa.XMLClasses.clsCollection(Of Integer)

    Public ContainsYW2Code As Boolean

    ''' <summary>
    ''' Must leave mvarPlainText current. DoCount and ConvertedToPlainText call it before reading
    ''' that field.
    ''' </summary>
    Friend MustOverride Sub ConvertToPlainIfNec()

    ''' <summary>
    ''' Supplies the SceneContent payload that DataAsXML writes for V6 scenes.
    ''' </summary>
    Friend MustOverride Function MarkedUpTextV6Only() As String


    ''' <summary>
    ''' Written as EMBEDDEDRTF for non-V6 scenes when DataAsXML is asked to include RTF, and
    ''' assigned from that element by UpdateFromXML.
    ''' </summary>
    Public MustOverride Property TextRTF() As String
    ''' <summary>
    ''' Receives the SceneContent text when UpdateFromXML loads a V6 scene.
    ''' </summary>
    Public MustOverride Sub SetMarkup(strMarkup As String)
    Public Const ObjectName As String = "Scene"

    Public Property V6 As Boolean
        Get
            V6 = mvarV6
        End Get
        Set(value As Boolean)
            mvarV6 = value
        End Set
    End Property

    Public Property AppendToPrevious As Boolean
        Get
            AppendToPrevious = mvarAppendToPrevious
        End Get
        Set(value As Boolean)
            mvarAppendToPrevious = value
        End Set
    End Property

    Public Property ReactionScene As Boolean
        Get
            ReactionScene = mvarReactionScene
        End Get
        Set(value As Boolean)
            mvarReactionScene = value
        End Set
    End Property

    Public Property SubPlot As Boolean
        Get
            SubPlot = mvarSubplot
        End Get
        Set(value As Boolean)
            mvarSubplot = value
        End Set
    End Property

    ''' <summary>
    ''' Non-V6 scenes return the stored file name. V6 scenes build one from chapter and base ID, so
    ''' chapter 3 and ID 12 give Ch3_Sc12.rtf, and it changes if the scene moves chapter.
    ''' </summary>
    Public ReadOnly Property RTFFilename As String
        Get
            If Not mvarV6 Then
                RTFFilename = mvarRTFFile
            Else
                RTFFilename = "Ch" & BelongsToChID & "_Sc" & ID & ".rtf"
            End If
        End Get
    End Property

    Public ReadOnly Property Locked As Boolean
        Get
            Locked = mvarLocked
        End Get
    End Property

    Public ReadOnly Property EditingExternal As Boolean
        Get
            EditingExternal = mvarEditingExternal
        End Get
    End Property

    ''' <summary>
    ''' Sets both flags together. Unlock clears only the lock and leaves EditingExternal True, so
    ''' MarkNotExternalEditing is the call that ends external editing.
    ''' </summary>
    Public Sub MarkExternalEditing()
        mvarEditingExternal = True
        mvarLocked = True
    End Sub

    Public Sub MarkNotExternalEditing()
        mvarEditingExternal = False
        mvarLocked = False
    End Sub

    ''' <summary>
    ''' Adds the day, hour and minute offsets to Date.MinValue. Day 2, Hour 3 and Minute 15 give 3
    ''' January of year 1 at 03:15. A negative total would fall before Date.MinValue, and AddDays or
    ''' the later calls would throw.
    ''' </summary>
    Public ReadOnly Property StartDate As Date
        Get
            Dim NewDate As Date
            NewDate = Date.MinValue.AddDays(Day_Renamed).AddHours(Hour_Renamed).AddMinutes(Minute_Renamed)
            StartDate = NewDate
        End Get
    End Property

    Public Property Minute_Renamed As Integer
        Get
            Minute_Renamed = mvarMinute
        End Get
        Set(ByVal Value As Integer) 'New 5.0.6746
            mvarMinute = Value
        End Set
    End Property

    Public Property Hour_Renamed As Integer
        Get
            Hour_Renamed = mvarHour
        End Get
        Set(ByVal Value As Integer) 'New 5.0.6746
            mvarHour = Value
        End Set
    End Property

    Public Property Day_Renamed As Integer
        Get
            Day_Renamed = mvarDay
        End Get
        Set(ByVal Value As Integer) 'New 5.0.6746
            mvarDay = Value
        End Set
    End Property

    Public Property LastsMinutes As Integer
        Get
            LastsMinutes = mvarLastsMinutes
        End Get
        Set(ByVal Value As Integer) 'New 5.0.6746
            mvarLastsMinutes = Value
        End Set
    End Property

    Public Property LastsHours As Integer
        Get
            LastsHours = mvarLastsHours
        End Get
        Set(ByVal Value As Integer) 'New 5.0.6746
            mvarLastsHours = Value
        End Set
    End Property

    Public Property LastsDays As Integer
        Get
            LastsDays = mvarLastsDays
        End Get
        Set(ByVal Value As Integer) 'New 5.0.6746
            mvarLastsDays = Value
        End Set
    End Property

    Public Property ExportCondSpecific As Boolean
        Get
            ExportCondSpecific = mvarExportCondSpecific
        End Get
        Set(ByVal Value As Boolean) 'New 5.0.6746
            mvarExportCondSpecific = Value
        End Set
    End Property

    Public Property ExportWhenRTF As Boolean
        Get
            ExportWhenRTF = mvarExportWhenRTF
        End Get
        Set(ByVal Value As Boolean) 'New 5.0.6746
            mvarExportWhenRTF = Value
        End Set
    End Property

    Public Property ExportWhenRTFChapters As Boolean
        Get
            ExportWhenRTFChapters = mvarExportWhenRTFChapters
        End Get
        Set(ByVal Value As Boolean) 'New 5.0.6746
            mvarExportWhenRTFChapters = Value
        End Set
    End Property

    Public Property ExportWhenHTML As Boolean
        Get
            ExportWhenHTML = mvarExportWhenHTML
        End Get
        Set(ByVal Value As Boolean) 'New 5.0.6746
            mvarExportWhenHTML = Value
        End Set
    End Property

    Public Property ExportWhenText As Boolean
        Get
            ExportWhenText = mvarExportWhenText
        End Get
        Set(ByVal Value As Boolean) 'New 5.0.6746
            mvarExportWhenText = Value
        End Set
    End Property

    Public Property ExportWhenLaTeX As Boolean
        Get
            ExportWhenLaTeX = mvarExportWhenLaTeX
        End Get
        Set(ByVal Value As Boolean) 'New 5.0.6746
            mvarExportWhenLaTeX = Value
        End Set
    End Property

    Public Property Outcome As String
        Get
            Outcome = mvarOutcome
        End Get
        Set(ByVal Value As String) 'New 5.0.6746
            mvarOutcome = Value
        End Set
    End Property

    Public Property Conflict As String
        Get
            Conflict = mvarConflict
        End Get
        Set(ByVal Value As String) 'New 5.0.6746
            mvarConflict = Value
        End Set
    End Property

    Public Property Goal As String
        Get
            Goal = mvarGoal
        End Get
        Set(ByVal Value As String)
            mvarGoal = Value
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property over mvarField with no bounds check. Indices 0 to 5 work, and any
    ''' other index throws from the array access.
    ''' </summary>
    Default Public Property Field(ByVal Index As Integer) As Integer
        Get
            Field = mvarField(Index)
        End Get
        Set(ByVal Value As Integer) 'New 5.0.6746
            mvarField(Index) = Value
        End Set
    End Property

    Public Property Status As Integer
        Get
            Status = mvarStatus
        End Get
        Set(ByVal Value As Integer)
            mvarStatus = Value
        End Set
    End Property

    Public Property BelongsToChID As Integer
        Get
            BelongsToChID = mvarBelongsToChID
        End Get
        Set(ByVal Value As Integer) 'New 5.0.6746
            mvarBelongsToChID = Value
        End Set
    End Property

    ''' <summary>
    ''' Recounts only when UpdateCount is set, clearing the flag afterwards. Otherwise it returns
    ''' the cached value, which may be one loaded from XML.
    ''' </summary>
    Public ReadOnly Property Wordcount As Integer
        Get
            If UpdateCount Then
                DoCount()
                UpdateCount = False
            End If
            Wordcount = mvarWordCount
        End Get
    End Property

    ''' <summary>
    ''' Writes the same number into both word and letter counts without touching UpdateCount. If the
    ''' flag is already set, the next read replaces the override with a fresh count.
    ''' </summary>
    Public Sub OverrideWordcount(ByVal NewCount As Integer)
        mvarWordCount = NewCount
        mvarLetterCount = NewCount
    End Sub

    ''' <summary>
    ''' Shares the UpdateCount flag with Wordcount, so whichever of the two is read first does the
    ''' recount for both.
    ''' </summary>
    Public ReadOnly Property Lettercount As Integer
        Get
            If UpdateCount Then
                DoCount()
                UpdateCount = False
            End If
            Lettercount = mvarLetterCount
        End Get
    End Property

    Public ReadOnly Property CharCount As Integer
        Get
            Return CharIDs.Count
        End Get
    End Property

    ''' <summary>
    ''' The viewpoint is whichever character ID sits at position 1. A scene with no characters
    ''' reports 0.
    ''' </summary>
    Public ReadOnly Property ViewPointID As Integer
        Get
            If CharCount = 0 Then
                ViewPointID = 0
            Else
                ViewPointID = CharIDs.Item(1)
            End If
        End Get
    End Property

    Public Sub MarkUpdated(ByVal UpdateTime As Date)
        mvarLastUpdated = UpdateTime
    End Sub

    Public ReadOnly Property Lastupdated As Date
        Get
            Lastupdated = mvarLastUpdated
        End Get
    End Property

    ''' <summary>
    ''' Any failure of the collection lookup is caught and returned as -1. CharID instead checks
    ''' only the upper bound.
    ''' </summary>
    Public ReadOnly Property CharIDByIndex(ByVal Index As Integer) As Integer
        Get
            Try
                CharIDByIndex = CharIDs.Item(Index)
            Catch e As Exception
                CharIDByIndex = -1
            End Try
        End Get
    End Property

    Public ReadOnly Property LocationCount() As Integer
        Get
            Return LocIDs.Count()
        End Get
    End Property

    ''' <summary>
    ''' Indices above LocationCount return -1. Indices are 1-based, like the other ID lists.
    ''' </summary>
    Public ReadOnly Property LocationID(ByVal Index As Integer) As Integer
        Get
            If Index <= LocIDs.Count() Then
                LocationID = LocIDs(Index)
            Else
                LocationID = -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same rule as LocationID: an index above ItemCount returns -1, otherwise it is the 1-based
    ''' item at that position.
    ''' </summary>
    Public ReadOnly Property ItemID(ByVal Index As Integer) As Integer
        Get
            If Index <= ItemIDs.Count() Then
                ItemID = ItemIDs(Index)
            Else
                ItemID = -1
            End If
        End Get
    End Property


    Public ReadOnly Property CharID(ByVal Index As Integer) As Integer
        Get
            If Index <= CharIDs.Count() Then
                CharID = CharIDs.Item(Index)
            Else
                CharID = -1
            End If
        End Get
    End Property

    Public ReadOnly Property LocationIDByIndex(ByVal Index As Integer) As Integer
        Get
            LocationIDByIndex = LocationID(Index)
        End Get
    End Property

    Public ReadOnly Property ItemCount() As Integer
        Get
            Return ItemIDs.Count()
        End Get
    End Property

    Public ReadOnly Property ItemIDByIndex(ByVal Index As Integer) As Integer
        Get
            ItemIDByIndex = ItemID(Index)
        End Get
    End Property

    ''' <summary>
    ''' Setting the flag first makes the Wordcount read run DoCount, so the result is always freshly
    ''' computed and the flag ends up False.
    ''' </summary>
    Public Function ForceWordcount() As Integer
        UpdateCount = True
        ForceWordcount = Wordcount
    End Function
    ''' <summary>
    ''' Lets the subclass bring the plain-text cache up to date before returning it.
    ''' </summary>
    Public Function ConvertedToPlainText() As String
        ConvertToPlainIfNec()
        ConvertedToPlainText = mvarPlainText
    End Function

    ''' <summary>
    ''' Membership is tested with the integer ID, but removal uses its string form, matching the key
    ''' the ID was added under. An absent ID is ignored silently.
    ''' </summary>
    Public Sub RemoveCharByID(ByVal ID As Integer)
        If CharIDs.Contains(ID) Then
            CharIDs.Remove(CStr(ID))
        End If
    End Sub

    ''' <summary>
    ''' Skips IDs already present, so repeated calls leave a single entry. A new character goes to
    ''' the end, never becoming the viewpoint unless the list was empty.
    ''' </summary>
    Public Sub AddCharByID(ByVal ID As Integer)
        If Not CharIDs.Contains(ID) Then
            CharIDs.Add(ID, ID)
        End If
    End Sub

    ''' <summary>
    ''' Checks for the string key before adding, so adding the same location twice keeps one entry.
    ''' </summary>
    Public Sub AddLocationByID(ByVal ID As Integer)
        If Not LocIDs.Contains(CStr(ID)) Then
            LocIDs.Add(ID, ID)
        End If
    End Sub

    Public Sub RemoveLocationByID(ByVal ID As Integer)
        If LocIDs.Contains(CStr(ID)) Then
            LocIDs.Remove(CStr(ID))
        End If
    End Sub

    Public Sub AddItemByID(ByVal ID As Integer)
        If Not ItemIDs.Contains(CStr(ID)) Then 'ID should not be in the collection
            ItemIDs.Add(ID, ID)

        End If
    End Sub

    ''' <summary>
    ''' Unlike the character and location removers, this one logs an action when the ID is not in
    ''' the list.
    ''' </summary>
    Public Sub RemoveItemByID(ByVal ID As Integer)

        If ItemIDs.Contains(CStr(ID)) Then 'If it's in the collection, we can remove it
            ItemIDs.Remove(CStr(ID))
        Else 'If not, log it
            clsShared.cLog.AddAction("Tried to remove item ID " & ID & " but it's not in the project.")
        End If

    End Sub

    ''' <summary>
    ''' Resets the lock, the three ID lists, the RTF name, the save flag and the plain-text cache.
    ''' Descriptive fields such as goal, status and timing are left for the XML load to overwrite.
    ''' </summary>
    Public Overridable Sub Clear()
        BaseClear()

        mvarLocked = False

        CharIDs.Clear()
        LocIDs.Clear()
        ItemIDs.Clear()

        mvarRTFFile = ""
        RTFNeedsSaving = False

        mvarPlainText = ""

        ContainsYW2Code = False
        ' With the plain text emptied, the counts must be rebuilt on next read rather than
        ' trusted.
        UpdateCount = True
    End Sub

    Public Sub ClearRTFFilename()
        mvarRTFFile = ""
    End Sub

    Public Sub Unlock()
        mvarLocked = False
    End Sub

    Public Sub Lock()
        mvarLocked = True
    End Sub


    ''' <summary>
    ''' Makes a character the viewpoint and keeps the old one in the list. With CharIDs [5, 7, 9],
    ''' ChangeViewpointByID(9) removes 9 to give [5, 7], then inserts it first to give [9, 5, 7].
    ''' </summary>
    Public Sub ChangeViewpointByID(ByVal NewViewpointID As Integer)
        'first remove the new viewpoint
        Try

            ' Removing the new ID first keeps it from appearing twice once it is inserted at the
            ' front.
            If (CharIDs.Count() > 0 AndAlso NewViewpointID > 0) Then
                RemoveCharByID(NewViewpointID)
            End If
            If CharIDs.Count = 0 Then 'No characters - simply add
                If NewViewpointID > 0 Then
                    CharIDs.Add(NewViewpointID, NewViewpointID)
                End If

            ElseIf NewViewpointID > 0 Then
                ' Position 1 puts the new ID ahead of the others, so ViewPointID returns it.
                CharIDs.Add(NewViewpointID, NewViewpointID, 1)

            End If
            ' Runs even when NewViewpointID is not positive and the list is unchanged. Any
            ' exception in this method is swallowed without logging.
            TriggerSaveEvent()
        Catch e As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the current viewpoint instead of keeping it. With [5, 7, 9], SetViewpointByID(9)
    ''' drops 5 by position to give [7, 9], removes 9 to give [7], then inserts 9 first to give [9,
    ''' 7]. Non-positive IDs change nothing, and no save event is raised.
    ''' </summary>
    Public Sub SetViewpointByID(ByVal NewViewpointID As Integer)
        'first remove the new viewpoint
        Try
            If NewViewpointID > 0 Then
                If CharCount > 0 Then
                    ' The removal is by position 1, the current viewpoint, before any other copy
                    ' of the new ID is taken out.
                    CharIDs.Remove(1)
                End If

                If CharCount > 0 Then
                    RemoveCharByID(NewViewpointID)
                End If
                If CharCount = 0 Then 'No characters - simply add
                    If NewViewpointID > 0 Then
                        CharIDs.Add(NewViewpointID, NewViewpointID)
                    End If
                Else
                    CharIDs.Add(NewViewpointID, NewViewpointID, 1)
                End If
            End If
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the plain text, then stores its word count and its raw length. For the text "Hi
    ''' there" the letter count is 8, because spaces are included.
    ''' </summary>
    Public Sub DoCount() 'New 5.0.6746
        ConvertToPlainIfNec()

        mvarWordCount = clsShared.cText.Wordcount(mvarPlainText, True)

        mvarLetterCount = mvarPlainText.Length

    End Sub

    ''' <summary>
    ''' Builds the SCENE element line by line. Most elements are emitted only when they differ from
    ''' their default, while BelongsToChID, Field1 to Field4, Status, the counts and the three ID
    ''' lists are written every time.
    ''' </summary>
    Public Function DataAsXML(ByVal IncludingRTF As Boolean) As String
        Dim strTemp As String
        strTemp = ""
        Try
            Dim strXMLData As String
            Dim i As Integer
            Dim tmpXML As New System.Text.StringBuilder
            Dim strSceneOpen As String
            Dim strSceneClose As String

            strSceneOpen = vbTab & vbTab
            strSceneClose = vbTab & vbTab & vbTab

            tmpXML.AppendLine(vbTab & "<SCENE>")
            tmpXML.Append(BaseDataAsXML())

            ' Optional elements follow: true flags, non-empty notes and nonzero numbers.
            ' UpdateFromXML reads each one back by the same tag name.
            If mvarV6 Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarV6, "V6")
                tmpXML.AppendLine(strXMLData)
            End If

            If mvarOutcome.Length > 0 Then
                strXMLData = strSceneOpen & cXml.EncloseCData(mvarOutcome, "Outcome")
                tmpXML.AppendLine(strXMLData)
            End If

            If mvarGoal.Length > 0 Then
                strXMLData = strSceneOpen & cXml.EncloseCData(mvarGoal, "<Goal>", "</Goal>")
                tmpXML.AppendLine(strXMLData)
            End If

            If mvarConflict.Length > 0 Then
                strXMLData = strSceneOpen & cXml.EncloseCData(mvarConflict, "<Conflict>", "</Conflict>")
                tmpXML.AppendLine(strXMLData)
            End If

            ' Only non-V6 scenes store the RTF path, since V6 scenes derive theirs from chapter
            ' and ID.
            If (mvarV6 = False) Then
                If mvarRTFFile.Length > 0 Then
                    strXMLData = strSceneOpen & cXml.EncloseCData(mvarRTFFile, "<RTFFile>", "</RTFFile>")
                    tmpXML.AppendLine(strXMLData)
                End If
            End If
            ' Written unconditionally, so a scene outside any chapter is saved as 0.
            strXMLData = strSceneOpen & cXml.EncloseInt(mvarBelongsToChID, "<BelongsToChID>", "</BelongsToChID>")
            tmpXML.AppendLine(strXMLData)

            If mvarMinute <> 0 Then
                strXMLData = strSceneOpen & cXml.EncloseInt(mvarMinute, "<Minute>", "</Minute>")
                tmpXML.AppendLine(strXMLData)
            End If

            If mvarHour <> 0 Then
                strXMLData = strSceneOpen & cXml.EncloseInt(mvarHour, "<Hour>", "</Hour>")
                tmpXML.AppendLine(strXMLData)
            End If
            If mvarDay <> 0 Then
                strXMLData = strSceneOpen & cXml.EncloseInt(mvarDay, "<Day>", "</Day>")
                tmpXML.AppendLine(strXMLData)
            End If

            ' The mode flag and its date are written together, and UpdateFromXML reads the date
            ' only when the flag is present.
            If SpecificDateMode Then
                tmpXML.AppendLine(strSceneOpen & cXml.EncloseBool(SpecificDateMode, "<SpecificDateMode>", "</SpecificDateMode>"))
            End If

            If SpecificDateMode Then
                tmpXML.AppendLine(strSceneOpen & cXml.EncloseDate(SpecificDateTime, "<SpecificDateTime>", "</SpecificDateTime>"))
            End If

            If mvarLastsMinutes <> 0 Then
                strXMLData = strSceneOpen & cXml.EncloseInt(mvarLastsMinutes, "<LastsMinutes>", "</LastsMinutes>")
                tmpXML.AppendLine(strXMLData)
            End If
            If mvarLastsHours <> 0 Then
                strXMLData = strSceneOpen & cXml.EncloseInt(mvarLastsHours, "<LastsHours>", "</LastsHours>")
                tmpXML.AppendLine(strXMLData)
            End If
            If mvarLastsDays <> 0 Then
                strXMLData = strSceneOpen & cXml.EncloseInt(mvarLastsDays, "<LastsDays>", "</LastsDays>")
                tmpXML.AppendLine(strXMLData)
            End If

            If mvarExportCondSpecific Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarExportCondSpecific, "<ExportCondSpecific>", "</ExportCondSpecific>")
                tmpXML.AppendLine(strXMLData)
            End If
            If mvarExportWhenRTF Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarExportWhenRTF, "ExportWhenRTF")
                tmpXML.AppendLine(strXMLData)
            End If
            If mvarExportWhenRTFChapters Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarExportWhenRTFChapters, "ExportWhenRTFChapters")
                tmpXML.AppendLine(strXMLData)
            End If
            If mvarExportWhenHTML Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarExportWhenHTML, "<ExportWhenHTML>", "</ExportWhenHTML>")
                tmpXML.AppendLine(strXMLData)
            End If
            If mvarExportWhenText Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarExportWhenText, "<ExportWhenText>", "</ExportWhenText>")
                tmpXML.AppendLine(strXMLData)
            End If
            If mvarExportWhenLaTeX Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarExportWhenLaTeX, "<ExportWhenLaTeX>", "</ExportWhenLaTeX>")
                tmpXML.AppendLine(strXMLData)
            End If

            ' Also changes the scene itself: a zero field becomes 1 before it is written, matching
            ' what UpdateFromXML does on load.
            For i = 1 To 4
                If mvarField(i) = 0 Then mvarField(i) = 1
                strXMLData = strSceneOpen & cXml.EncloseInt(mvarField(i), "<Field" & i & ">", "</Field" & i & ">")
                tmpXML.AppendLine(strXMLData)

            Next i


            If mvarReactionScene Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarReactionScene, "<ReactionScene>", "</ReactionScene>")
                tmpXML.AppendLine(strXMLData)
            End If

            If mvarSubplot Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarSubplot, "<SubPlot>", "</SubPlot>")
                tmpXML.AppendLine(strXMLData)
            End If
            If mvarAppendToPrevious Then
                strXMLData = strSceneOpen & cXml.EncloseBool(mvarAppendToPrevious, "AppendToPrev")
                tmpXML.AppendLine(strXMLData)
            End If


            'For all scenes:
            strXMLData = strSceneOpen & cXml.EncloseInt(mvarStatus, "Status")
            tmpXML.AppendLine(strXMLData)

            ' Uses the cached counts as they stand. If UpdateCount is set, calling Wordcount or
            ' ForceWordcount first gives current numbers.
            strXMLData = strSceneOpen & cXml.EncloseInt(mvarWordCount, "WordCount")
            tmpXML.AppendLine(strXMLData)
            strXMLData = strSceneOpen & cXml.EncloseInt(mvarLetterCount, "LetterCount")


            tmpXML.AppendLine(strXMLData)

            ' Characters are written in list order, so the viewpoint stays first after a reload.
            strXMLData = strSceneOpen & "<Characters>"
            tmpXML.AppendLine(strXMLData)
            For i = 1 To CharIDs.Count
                strXMLData = strSceneOpen & vbTab & cXml.EncloseInt(CharIDs.Item(i), "CharID")
                tmpXML.AppendLine(strXMLData)
            Next i
            strXMLData = strSceneOpen & "</Characters>"
            tmpXML.AppendLine(strXMLData)

            strXMLData = strSceneOpen & "<Locations>"
            tmpXML.AppendLine(strXMLData)

            For i = 1 To LocIDs.Count
                strXMLData = strSceneOpen & vbTab & cXml.EncloseInt(LocIDs.Item(i), "LocID")
                tmpXML.AppendLine(strXMLData)
            Next
            strXMLData = strSceneOpen & "</Locations>"
            tmpXML.AppendLine(strXMLData)

            ' strSceneClose is three tabs, the same indentation the character and location entries
            ' get from strSceneOpen plus one tab.
            tmpXML.AppendLine(strSceneOpen & "<Items>")
            For i = 1 To ItemIDs.Count
                tmpXML.Append(strSceneClose)
                tmpXML.AppendLine(cXml.EncloseInt(ItemIDs.Item(i), "ItemID"))
            Next i
            tmpXML.AppendLine(strSceneOpen & "</Items>")

            ' V6 scenes embed their markup. Others embed RTF only when IncludingRTF is True, and
            ' otherwise rely on the RTFFile path written earlier.
            If mvarV6 Then
                tmpXML.Append(strSceneOpen)
                tmpXML.AppendLine(cXml.EncloseCData(MarkedUpTextV6Only(), "SceneContent"))
            Else
                If IncludingRTF Then
                    tmpXML.Append(strSceneOpen)
                    clsShared.cLog.AddAction("If saving as YW6, this line should not be in the log")
                    tmpXML.AppendLine(cXml.EncloseCData(TextRTF, "EMBEDDEDRTF"))
                End If
            End If


            tmpXML.AppendLine(vbTab & "</SCENE>")

            ' strTemp is assigned only after the whole element is built, so any exception is
            ' logged and the caller gets an empty string rather than a partial fragment.
            strTemp = tmpXML.ToString
        Catch e As Exception
            clsShared.cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
        Return strTemp
    End Function

    ''' <summary>
    ''' Fully replaces the scene's data from one SCENE fragment and returns UpdateFromXML's success
    ''' flag. Errors in the first block are swallowed without logging.
    ''' </summary>
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean

        'Called when loading or refreshing a project
        Clear()

        Try

            ' The export flags are read only here, not in UpdateFromXML.
            mvarAppendToPrevious = cXml.ExtractBool(XMLData, "<AppendToPrev>", "</AppendToPrev>")
            mvarExportCondSpecific = cXml.ExtractBool(XMLData, "<ExportCondSpecific>", "</ExportCondSpecific>")
            mvarExportWhenRTF = cXml.ExtractBool(XMLData, "ExportWhenRTF")
            mvarExportWhenRTFChapters = cXml.ExtractBool(XMLData, "ExportWhenRTFChapters")
            mvarExportWhenHTML = cXml.ExtractBool(XMLData, "<ExportWhenHTML>", "</ExportWhenHTML>")
            mvarExportWhenText = cXml.ExtractBool(XMLData, "<ExportWhenText>", "</ExportWhenText>")
            mvarExportWhenLaTeX = cXml.ExtractBool(XMLData, "<ExportWhenLaTeX>", "</ExportWhenLaTeX>")

            ' The counts are read before UpdateFromXML so that it can test the word count and
            ' decide whether to recount.
            mvarWordCount = cXml.ExtractInt(XMLData, "<WordCount>", "</WordCount>")
            mvarLetterCount = cXml.ExtractInt(XMLData, "<LetterCount>", "</LetterCount>")

            ' V6 must be known before UpdateFromXML, which uses it to choose between SceneContent
            ' and EMBEDDEDRTF.
            mvarV6 = cXml.ExtractBool(XMLData, "V6")


        Catch e As Exception
            'Don't log because log not set up yet

        End Try

        ' Clear has emptied the ID lists, which UpdateFromXML fills by appending.
        CreateFromXML = UpdateFromXML(XMLData, False, False)

    End Function

    ''' <summary>
    ''' Reads the remaining fields, the ID lists and the scene text. It returns False if the base
    ''' load fails or any step throws; exceptions are logged.
    ''' </summary>
    Friend Function UpdateFromXML(ByVal XMLData As String, ByVal ResetID As Boolean, ByVal TriggerSaveEvent As Boolean) As Boolean

        UpdateFromXML = False

        'Sorts the XML data for each scene
        'so sorry it's so long but it's actually quite simple
        'much simpler than before 5.0
        Try
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim l As Integer
            Dim RTFData As String
            Dim XMLArray(1) As String

            ' Nothing scene-specific is read unless the base fields load.
            If Not BaseCreateFromXML(XMLData) Then Exit Function

            ' The date is read only when the mode flag is set, so a scene without the flag keeps
            ' its earlier SpecificDateTime.
            SpecificDateMode = cXml.ExtractBool(XMLData, "<SpecificDateMode>", "</SpecificDateMode>")
            If SpecificDateMode Then
                SpecificDateTime = cXml.ExtractDate(XMLData, "<SpecificDateTime>", "</SpecificDateTime>")
            End If

            mvarOutcome = cXml.ExtractCData(XMLData, "<Outcome>", "</Outcome>")
            mvarGoal = cXml.ExtractCData(XMLData, "<Goal>", "</Goal>")
            mvarConflict = cXml.ExtractCData(XMLData, "<Conflict>", "</Conflict>")

            ' Read for every scene, though for V6 scenes RTFFilename ignores it.
            mvarRTFFile = cXml.ExtractCData(XMLData, "<RTFFile>", "</RTFFile>")

            mvarBelongsToChID = cXml.ExtractInt(XMLData, "<BelongsToChID>", "</BelongsToChID>")

            mvarMinute = cXml.ExtractInt(XMLData, "<Minute>", "</Minute>")
            mvarHour = cXml.ExtractInt(XMLData, "<Hour>", "</Hour>")
            mvarDay = cXml.ExtractInt(XMLData, "<Day>", "</Day>")

            mvarLastsMinutes = cXml.ExtractInt(XMLData, "<LastsMinutes>", "</LastsMinutes>")
            mvarLastsHours = cXml.ExtractInt(XMLData, "<LastsHours>", "</LastsHours>")
            mvarLastsDays = cXml.ExtractInt(XMLData, "<LastsDays>", "</LastsDays>")

            mvarReactionScene = cXml.ExtractBool(XMLData, "<ReactionScene>", "</ReactionScene>")
            mvarSubplot = cXml.ExtractBool(XMLData, "<SubPlot>", "</SubPlot>")

            ' A missing Status element would overwrite the default of 1 with whatever ExtractInt
            ' returns.
            mvarStatus = cXml.ExtractInt(XMLData, "<Status>", "</Status>")

            'New 3.0.1 - update count if case of word/letter count being missing from the XML file
            If mvarWordCount = 0 Then 'New 5.0.6746
                ' A zero word count, as when the element is absent, forces a recount on the next
                ' Wordcount or Lettercount read. Otherwise the stored counts are kept.
                UpdateCount = True
            Else
                UpdateCount = False
            End If

            ' Same rule as DataAsXML: a zero or missing Field value is stored as 1.
            For i = 1 To 4

                mvarField(i) = cXml.ExtractInt(XMLData, "<Field" & i & ">", "</Field" & i & ">")
                If mvarField(i) = 0 Then mvarField(i) = 1 'New 6643

            Next i

            'New 5.0.6746
            cXml.ExtractXMLArray(XMLData, "<Characters>", "</Characters>", "</CharID>", XMLArray)
            'YW4 - process CharIDs entities instead of Character entities with ID element
            For i = 0 To XMLArray.Length - 1
                ' Array entries without a CharID element are skipped, and the check ignores case.
                If InStr(1, XMLArray(i), "<CharID>", CompareMethod.Text) > 0 Then
                    j = cXml.ExtractInt(XMLArray(i), "<CharID>", "</CharID>")
                    ' IDs are appended without a duplicate check, so the lists are expected to be
                    ' empty on entry, which CreateFromXML's Clear provides.
                    CharIDs.Add(j, j)
                End If
            Next i
            ' XMLArray is reused, with each call refilling it for the next block.
            cXml.ExtractXMLArray(XMLData, "<Locations>", "</Locations>", "</LocID>", XMLArray)
            'YW4 - process LocIDs entities instead of Character entities with ID element
            For i = 0 To XMLArray.Length - 1
                If InStr(1, XMLArray(i), "<LocID>", CompareMethod.Text) > 0 Then
                    k = cXml.ExtractInt(XMLArray(i), "<LocID>", "</LocID>")
                    LocIDs.Add(k, k)
                End If
            Next i

            cXml.ExtractXMLArray(XMLData, "<Items>", "</Items>", "</ItemID>", XMLArray)
            'YW4 - process ItemIDs entities instead of Character entities with ID element
            For i = 0 To XMLArray.Length - 1
                If InStr(1, XMLArray(i), "<ItemID>", CompareMethod.Text) > 0 Then
                    l = cXml.ExtractInt(XMLArray(i), "<ItemID>", "</ItemID>")
                    ItemIDs.Add(l, l)
                End If
            Next


            ' The V6 flag set by CreateFromXML picks the content source: markup through SetMarkup,
            ' or RTF through TextRTF.
            If mvarV6 Then
                Dim strMarkup As String

                strMarkup = cXml.ExtractCData(XMLData, "SceneContent")
                SetMarkup(strMarkup)

            Else

                ' First takes the EMBEDDEDRTF element, then strips its CDATA wrapper. An empty or
                ' absent element sets TextRTF to an empty string.
                RTFData = cXml.ExtractBetweenTags(XMLData, "<EMBEDDEDRTF>", "</EMBEDDEDRTF>")

                If RTFData <> "" Then
                    TextRTF = cXml.ExtractBetweenTags(RTFData, "<![CDATA[", "]]>")
                Else
                    TextRTF = ""
                End If

            End If

            ' Reached only when every step above succeeded.
            UpdateFromXML = True

        Catch e As Exception
            clsShared.cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try

    End Function

    ''' <summary>
    ''' Overridable default that loads nothing and reports failure.
    ''' </summary>
    Public Overridable Function LoadRTFV5(ByVal Projectpath As String) As Boolean
        'Used in YAMA I think - so just leave here
        LoadRTFV5 = False
    End Function
    ''' <summary>
    ''' Tests by integer ID, like AddCharByID, while the location and item add methods test with the
    ''' string form.
    ''' </summary>
    Public Function ContainsCharID(ByVal ID As Integer) As Boolean 'New 6687
        Return CharIDs.Contains(ID)
    End Function

    Public Function ContainsItemID(ByVal ID As Integer) As Boolean 'New 6687
        Return ItemIDs.Contains(ID)
    End Function

    Public Function ContainsLocID(ByVal ID As Integer) As Boolean 'New 6687
        Return LocIDs.Contains(ID)
    End Function

    ''' <summary>
    ''' Reports whether the stored RTF file can be opened for exclusive writing. A missing file
    ''' counts as closed, and any failure to open counts as not closed.
    ''' </summary>
    Public Function FileIsClosed() As Boolean
        FileIsClosed = True
        Try
            If (clsShared.cFile.FileExists(mvarRTFFile) = False) Then
                FileIsClosed = True ' file not present at all
            Else

                ' FileShare.None makes the open fail while another handle holds the file, which
                ' the catch turns into False. Append mode leaves existing contents untouched.
                Dim fs As System.IO.FileStream = System.IO.File.Open(mvarRTFFile, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.None)
                If fs.CanWrite = True Then
                    FileIsClosed = True
                Else
                    FileIsClosed = False
                End If
                fs.Close()
            End If
        Catch ex As Exception
            FileIsClosed = False
        End Try
    End Function

    ''' <summary>
    ''' Clearing characters also clears the viewpoint, since ViewPointID then returns 0.
    ''' </summary>
    Public Sub RemoveAllChar() 'New 6683 - so that location selection box can be prepared
        CharIDs.Clear()
    End Sub

    Public Sub RemoveAllLoc() 'New 6683
        LocIDs.Clear()
    End Sub

    Public Sub RemoveAllItems() 'New 6683
        ItemIDs.Clear()
    End Sub


    ''' <summary>
    ''' Clearing the name while flagging a save makes the next save produce a separate RTF file
    ''' rather than sharing the source's.
    ''' </summary>
    Public Sub ForceNewRTFFile() 'used by timeline to make sure new RTF file (for when forked)
        RTFNeedsSaving = True
        mvarRTFFile = ""
    End Sub

    ''' <summary>
    ''' Returns the copy through NewScene. On failure NewScene is set to Nothing, the error is
    ''' logged and the result is False.
    ''' </summary>
    Public Function CloneTo(ByRef NewScene As clsScene) As Boolean

        'This function prepares a newly cloned scene:
        '   - Creates a new RTF file
        Try

            ' MemberwiseClone copies fields shallowly, so the ID lists and the field array would
            ' still be shared with the source until they are replaced below.
            NewScene = MemberwiseClone()
            NewScene.CharIDs = CopyIDs(CharIDs)
            NewScene.LocIDs = CopyIDs(LocIDs)
            NewScene.ItemIDs = CopyIDs(ItemIDs)
            ' Gives the copy its own array, so editing Field on either scene leaves the other
            ' alone.
            NewScene.mvarField = CType(mvarField.Clone(), Integer())

            ' Called last so the copy, not the source, loses its RTF name and is marked as needing
            ' a save.
            NewScene.ForceNewRTFFile()

            CloneTo = True


        Catch e As Exception

            CloneTo = False
            NewScene = Nothing
            clsShared.cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod())

        End Try

    End Function

    ''' <summary>
    ''' Rebuilds a list in the same order, using each value as its own key as the add methods do, so
    ''' the viewpoint stays at position 1.
    ''' </summary>
    Private Shared Function CopyIDs(ByVal Source As BelroZa.XMLClasses.clsCollection(Of Integer)) As BelroZa.XMLClasses.clsCollection(Of Integer)
        Dim Result As New BelroZa.XMLClasses.clsCollection(Of Integer)
        Dim i As Integer
        For i = 1 To Source.Count
            Result.Add(Source.Item(i), Source.Item(i))
        Next i
        Return Result
    End Function

    ''' <summary>
    ''' Overridable default that saves nothing and reports success.
    ''' </summary>
    Public Overridable Function SaveRTFV5(ByVal ProjectPath As String) As Boolean 'New 6694
        'This was moved to SubPlaceholder.cls
        SaveRTFV5 = True 'in Scene.cls left as True so that reaction scenes don't keep showing as not saved

    End Function

End Class
