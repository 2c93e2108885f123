' Holds one scene of a writing project: its text fields, timing, status flags, the IDs of linked
' characters, locations and items, and its RTF body. ImportYW4 calls Clear and then fills
' everything from one XML record through cHtml. The RTF body can instead be loaded from a separate
' file by ImportYW4RTF or ImportV4RTF, and both check the path with IsInsideFolder first. The
' protected Read*IDs methods fill the same three ID collections from a clsSettings record. The
' TextRTF setter and the loaders share the change-tracking fields UpdateCount, LastChangedRTF and
' RTFNeedsSaving.
Imports SJVars.clsShared
Imports Lorbeto
Imports System.IO
Imports BelroZa.XMLClasses
Public Class clsYW4Scene
    Implements clsGenericYW4Iface
    ''' <summary>
    ''' Declared As Object, so every Extract and Decode call below is late-bound and resolved at run
    ''' time.
    ''' </summary>
    Dim cHtml As Object = New clsXml
    Public AddedToProject As Boolean
    ''' <summary>
    ''' Set when the word count has to be worked out again: after Clear, on a stored WordCount of 0,
    ''' and on each real change to TextRTF.
    ''' </summary>
    Dim UpdateCount As Boolean
    Dim mvarBodyText As String = ""
    Dim LastChangedRTF As Date
    Dim LastConvertedToPlain As Date
    Dim RTFNeedsSaving As Boolean

    Dim mvarLastUpdated As Date
    Dim mvarEditingScene As Boolean
    Dim mvarVersion As Integer
    Dim mvarUnused As Boolean
    Dim mvarBelongsToChID As Integer
    Dim mvarCONFLICT As String = ""
    Dim mvarGoal As String = ""
    Dim mvarOUTCOME As String = ""
    Dim mvarMinute As Integer
    Dim mvarHour As Integer
    Dim mvarDay As Integer
    Dim mvarLastsMinutes As Integer
    Dim mvarLastsHours As Integer
    Dim mvarLastsDays As Integer
    ''' <summary>
    ''' Six slots, indexed 0 to 5; ImportYW4 fills only slots 1 to 4.
    ''' </summary>
    Dim mvarField(5) As Integer
    Dim mvarREACTIONSCENE As Boolean
    Dim mvarSUBPLOT As Boolean
    ''' <summary>
    ''' Starts at 1 for a new scene, but ImportYW4 overwrites it with whatever the XML holds, which
    ''' may be 0.
    ''' </summary>
    Dim mvarSTATUS As Integer = 1
    Dim mvarWordCount As Integer
    Dim mvarLetterCount As Integer
    Protected mvarRTFFile As String = ""
    Dim mvarTextRTF As String = ""
    Dim mvarDesc As String = ""
    Dim mvarNotes As String = ""
    Dim mvarTags As String = ""
    Dim mvarLocked As Boolean
    Dim mvarImageFile As String = ""
    ''' <summary>
    ''' These collections are 1-based and keyed by the ID itself, so adding an ID a second time
    ''' raises an error. In CharIDs, slot 1 is the viewpoint character.
    ''' </summary>
    Dim CharIDs As New Collection
    Dim LocIDs As New Collection
    Dim ItemIDs As New Collection
    Dim mvarTITLE As String
    Dim mvarID As Integer
    Public Property ID() As Integer Implements clsGenericYW4Iface.ID
        Get
            ID = mvarID
        End Get
        Set(ByVal value As Integer)
            mvarID = value
        End Set
    End Property
    Public Property Title() As String Implements clsGenericYW4Iface.Title
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal val As String)
            mvarTITLE = val
        End Set
    End Property
    ''' <summary>
    ''' Notes made only of spaces count as no note.
    ''' </summary>
    Public Function HasNote() As Boolean
        If Trim(mvarNotes) = "" Then
            HasNote = False
        Else
            HasNote = True
        End If
    End Function
    Public Property EditingScene() As Boolean
        Get
            EditingScene = mvarEditingScene
        End Get
        Set(ByVal value As Boolean)
            mvarEditingScene = value
        End Set
    End Property
    Public Property Unused() As Boolean
        Get
            Unused = mvarUnused
        End Get
        Set(ByVal value As Boolean)
            mvarUnused = value
        End Set
    End Property
    Public Property ReactionScene() As Boolean
        Get
            ReactionScene = mvarREACTIONSCENE
        End Get
        Set(ByVal value As Boolean)
            mvarREACTIONSCENE = value
        End Set
    End Property
    Public Property SubPlot() As Boolean
        Get
            SubPlot = mvarSUBPLOT
        End Get
        Set(ByVal value As Boolean)
            mvarSUBPLOT = value
        End Set
    End Property
    Public ReadOnly Property RTFFilename() As String
        Get
            RTFFilename = mvarRTFFile
        End Get
    End Property
    Public ReadOnly Property Locked() As Boolean
        Get
            Locked = mvarLocked
        End Get
    End Property
    ''' <summary>
    ''' Adds the OLE Automation serial of the Day-based date to the serial of the time of day.
    ''' TimeSerial gives a fraction of a day, so Hour 6 and Minute 30 add 6.5/24 ≈ 0.2708.
    ''' </summary>
    Public ReadOnly Property StartDate() As Date
        Get
            StartDate = Date.FromOADate(DateSerial(0, 0, Day_Renamed).ToOADate + TimeSerial(Hour_Renamed, Minute_Renamed, 0).ToOADate)
        End Get
    End Property
    Public Property Minute_Renamed() As Integer
        Get
            Minute_Renamed = mvarMinute
        End Get
        Set(ByVal value As Integer)
            mvarMinute = value
        End Set
    End Property
    Public Property Hour_Renamed() As Integer
        Get
            Hour_Renamed = mvarHour
        End Get
        Set(ByVal value As Integer)
            mvarHour = value
        End Set
    End Property
    Public Property Day_Renamed() As Integer
        Get
            Day_Renamed = mvarDay
        End Get
        Set(ByVal value As Integer)
            mvarDay = value
        End Set
    End Property
    Public Property LastsMinutes() As Integer
        Get
            LastsMinutes = mvarLastsMinutes
        End Get
        Set(ByVal value As Integer)
            mvarLastsMinutes = value
        End Set
    End Property
    Public Property LastsHours() As Integer
        Get
            LastsHours = mvarLastsHours
        End Get
        Set(ByVal value As Integer)
            mvarLastsHours = value
        End Set
    End Property
    Public Property LastsDays() As Integer
        Get
            LastsDays = mvarLastsDays
        End Get
        Set(ByVal value As Integer)
            mvarLastsDays = value
        End Set
    End Property
    Public Property Outcome() As String
        Get
            Outcome = mvarOUTCOME
        End Get
        Set(ByVal value As String)
            mvarOUTCOME = value
        End Set
    End Property
    Public Property Conflict() As String
        Get
            Conflict = mvarCONFLICT
        End Get
        Set(ByVal value As String)
            mvarCONFLICT = value
        End Set
    End Property
    Public Property Goal() As String
        Get
            Goal = mvarGoal
        End Get
        Set(ByVal value As String)
            mvarGoal = value
        End Set
    End Property
    ''' <summary>
    ''' Default indexed property over mvarField; an Index outside 0 to 5 raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Default Public Property Field(ByVal Index As Integer) As Integer
        Get
            Field = mvarField(Index)
        End Get
        Set(ByVal value As Integer)
            mvarField(Index) = value
        End Set
    End Property
    Public Property Status() As Integer
        Get
            Status = mvarSTATUS
        End Get
        Set(ByVal value As Integer)
            mvarSTATUS = value
        End Set
    End Property
    Public Property BelongsToChID() As Integer
        Get
            BelongsToChID = mvarBelongsToChID
        End Get
        Set(ByVal value As Integer)
            mvarBelongsToChID = value
        End Set
    End Property
    Public Property Tags() As String
        Get
            Tags = mvarTags
        End Get
        Set(ByVal value As String)
            mvarTags = value
        End Set
    End Property
    ''' <summary>
    ''' The viewpoint is the first entry in CharIDs, or 0 when the scene has no characters.
    ''' </summary>
    Public ReadOnly Property ViewPointID() As Integer
        Get
            Try
                If CharIDs.Count = 0 Then
                    ViewPointID = 0
                Else
                    ViewPointID = CharIDs(1)
                End If
            Catch ex As Exception

            End Try
        End Get
    End Property
    ''' <summary>
    ''' Lastupdated changes only here; none of the setters in this class touch it.
    ''' </summary>
    Public Sub MarkUpdated(ByVal UpdateTime As Date)
        mvarLastUpdated = UpdateTime
    End Sub
    Public ReadOnly Property Lastupdated() As Date
        Get
            Lastupdated = mvarLastUpdated
        End Get
    End Property
    Public Property ImageFile() As String
        Get
            ImageFile = mvarImageFile
        End Get
        Set(ByVal value As String)
            mvarImageFile = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike CharID, a bad index is swallowed here, so the result is 0 instead of -1.
    ''' </summary>
    Public Function CharIDByIndex(ByVal Index As Integer) As Integer
        On Error Resume Next
        CharIDByIndex = CharIDs(Index)
    End Function
    Public Function LocationCount() As Integer
        LocationCount = LocIDs.Count
    End Function
    ''' <summary>
    ''' Index is 1-based. Anything past the count returns -1, so Index 3 with two locations gives
    ''' -1.
    ''' </summary>
    Public Function LocationID(Index As Integer) As Integer
        If Index <= LocIDs.Count Then
            LocationID = LocIDs(Index)
        Else
            LocationID = -1
        End If
    End Function
    Public Function ItemID(ByVal Index As Integer) As Integer
        If Index <= ItemIDs.Count Then
            ItemID = ItemIDs(Index)
        Else
            ItemID = -1
        End If
    End Function
    Public Function CharID(ByVal Index As Integer) As Integer
        If Index <= CharIDs.Count Then
            CharID = CharIDs(Index)
        Else
            CharID = -1
        End If
    End Function
    Public Function LocationIDByIndex(ByVal Index As Integer) As Integer
        LocationIDByIndex = LocationID(Index)
    End Function
    Public ReadOnly Property CharCount() As Integer
        Get
            CharCount = CharIDs.Count
        End Get
    End Property
    Public ReadOnly Property ItemCount() As Integer
        Get
            ItemCount = ItemIDs.Count
        End Get
    End Property
    Public Function ItemIDByIndex(ByVal Index As Integer) As Integer
        ItemIDByIndex = ItemID(Index)
    End Function
    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
        End Set
    End Property
    Public Property Notes() As String
        Get
            Notes = mvarNotes
        End Get
        Set(ByVal value As String)
            mvarNotes = value
        End Set
    End Property
    Public Property TextRTF() As String
        Get
            TextRTF = mvarTextRTF
        End Get
        Set(ByVal value As String)
            ' Assigning the same text again returns early, so the change flags are not raised for
            ' nothing.
            If mvarTextRTF = value Then Exit Property
            mvarTextRTF = value
            UpdateCount = True
            LastChangedRTF = Now()
            RTFNeedsSaving = True
        End Set
    End Property
    ''' <summary>
    ''' Any failing step jumps to L0, which logs it and resumes at the next statement. A bad tag
    ''' therefore leaves that field at its extracted or default value instead of stopping the
    ''' import.
    ''' </summary>
    Public Sub ImportYW4(ByVal XMLData As String)
        Dim CharList(1) As String
        Dim CharID, LocID, ItemID As Integer
        Dim RTFText As String
        Dim c As Integer
        On Error GoTo L0
        ' Resets the ID collections and the RTF state first, so the collections do not keep IDs
        ' from an earlier import. Fields that Clear leaves alone are overwritten by the extraction
        ' below.
        Clear()
        mvarVersion = cHtml.ExtractInt(XMLData, "<Ver>", "</Ver>")
        mvarID = cHtml.ExtractInt(XMLData, "<ID>", "</ID>")
        mvarUnused = cHtml.ExtractBool(XMLData, "<Unused>", "</Unused>")
        mvarTITLE = cHtml.ExtractString(XMLData, "<Title>", "</Title>")
        mvarDesc = cHtml.ExtractString(XMLData, "<Desc>", "</Desc>")
        mvarTags = cHtml.ExtractString(XMLData, "<Tags>", "</Tags>")
        mvarNotes = cHtml.ExtractString(XMLData, "<Notes>", "</Notes>")
        mvarOUTCOME = cHtml.ExtractString(XMLData, "<Outcome>", "</Outcome>")
        mvarGoal = cHtml.ExtractString(XMLData, "<Goal>", "</Goal>")
        mvarCONFLICT = cHtml.ExtractString(XMLData, "<Conflict>", "</Conflict>")
        mvarRTFFile = cHtml.ExtractString(XMLData, "<RTFFile>", "</RTFFile>")
        mvarBelongsToChID = cHtml.ExtractInt(XMLData, "<BelongsToChID>", "</BelongsToChID>")
        mvarMinute = cHtml.ExtractInt(XMLData, "<Minute>", "</Minute>")
        mvarHour = cHtml.ExtractInt(XMLData, "<Hour>", "</Hour>")
        mvarDay = cHtml.ExtractInt(XMLData, "<Day>", "</Day>")
        mvarLastsMinutes = cHtml.ExtractInt(XMLData, "<LastsMinutes>", "</LastsMinutes>")
        mvarLastsHours = cHtml.ExtractInt(XMLData, "<LastsHours>", "</LastsHours>")
        mvarLastsDays = cHtml.ExtractInt(XMLData, "<LastsDays>", "</LastsDays>")
        mvarREACTIONSCENE = cHtml.ExtractBool(XMLData, "<ReactionScene>", "</ReactionScene>")
        mvarSUBPLOT = cHtml.ExtractBool(XMLData, "<SubPlot>", "</SubPlot>")
        mvarSTATUS = cHtml.ExtractInt(XMLData, "<Status>", "</Status>")
        mvarWordCount = cHtml.ExtractInt(XMLData, "<WordCount>", "</WordCount>")
        mvarLetterCount = cHtml.ExtractInt(XMLData, "<LetterCount>", "</LetterCount>")
        ' A stored count of 0 means the counts must be worked out again from the text.
        If mvarWordCount = 0 Then UpdateCount = True Else UpdateCount = False
        For c = 1 To 4
            ' Slots 0 and 5 are never read from the XML, and a missing or zero value in slots 1 to
            ' 4 becomes 1.
            mvarField(c) = cHtml.ExtractInt(XMLData, "<Field" & c & ">", "</Field" & c & ">")
            If mvarField(c) = 0 Then mvarField(c) = 1
        Next
        ' The same CharList array is passed to each of the three ExtractXMLArray calls and then
        ' scanned.
        cHtml.ExtractXMLArray(XMLData, "<CHARACTERS>", "</CHARACTERS>", "</CHARID>", CharList)
        For CharID = 0 To UBound(CharList)
            ' Entries without the opening tag, matched case-insensitively, are skipped. A
            ' duplicate ID fails on Add, and the handler logs it and moves on, so only the first
            ' copy is kept.
            If InStr(1, CharList(CharID), "<CHARID>", vbTextCompare) > 0 Then
                c = cHtml.ExtractInt(CharList(CharID), "<CHARID>", "</CHARID>")
                CharIDs.Add(c, c)
            End If
        Next
        'now read in locations from the XML data
        cHtml.ExtractXMLArray(XMLData, "<LOCATIONS>", "</LOCATIONS>", "</LocID>", CharList)
        For LocID = 0 To UBound(CharList)
            If InStr(1, CharList(LocID), "<LocID>", vbTextCompare) > 0 Then
                c = cHtml.ExtractInt(CharList(LocID), "<LocID>", "</LocID>")
                LocIDs.Add(c, c)
            End If
        Next
        'now read in items from the XML data
        cHtml.ExtractXMLArray(XMLData, "<ITEMS>", "</ITEMS>", "</ITEMID>", CharList)
        For ItemID = 0 To UBound(CharList)
            If InStr(1, CharList(ItemID), "<ITEMID>", vbTextCompare) > 0 Then
                c = cHtml.ExtractInt(CharList(ItemID), "<ITEMID>", "</ITEMID>")
                ItemIDs.Add(c, c)
            End If
        Next
        ' The SCENERTF block is only a presence test. The CDATA content is then decoded and
        ' assigned through the TextRTF property, so the setter raises UpdateCount, LastChangedRTF
        ' and RTFNeedsSaving. Because Clear left the text empty, an empty decoded result raises
        ' nothing.
        RTFText = cHtml.ExtractBetweenTags(XMLData, "<SCENERTF>", "</SCENERTF>")
        If RTFText <> "" Then
            RTFText = cHtml.ExtractBetweenTags(XMLData, "<![CDATA[", "]]>")
            TextRTF = cHtml.DecodeMime64String(RTFText)
        End If
        Exit Sub
L0:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub
    ''' <summary>
    ''' Loads straight into mvarTextRTF and bypasses the TextRTF setter, so UpdateCount is left as
    ''' it was. Only this loader, not ImportYW4RTF, also sets RTFNeedsSaving.
    ''' </summary>
    Public Function ImportV4RTF(ByVal Projectpath As String) As Boolean
        If mvarRTFFile = "" Then
            cLog.AddAction("No RTF filename in scene " & Title, "", "")
            Return False
        End If
        Dim RTFFile As String = Path.Combine(RTFPathV4(Projectpath), mvarRTFFile)
        ' The containment check runs first, so a stored name such as "..\x.rtf" that resolves
        ' outside the RTF folder is never opened.
        If IsInsideFolder(RTFPathV4(Projectpath), RTFFile) AndAlso cFile.LoadTextFile(RTFFile, mvarTextRTF, False) Then
            LastChangedRTF = Now()
            RTFNeedsSaving = True
            Return True
        Else
            'File not found
            cLog.AddAction("Could not find or load " & RTFFile, "", "")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Clears only the linked IDs, the lock and the body text, and raises UpdateCount. Title, ID,
    ''' timing and the other text fields stay until ImportYW4 overwrites them.
    ''' </summary>
    Public Sub Clear()
        On Error GoTo L0
        mvarLocked = False
        CharIDs.Clear()
        LocIDs.Clear()
        ItemIDs.Clear()
        mvarTextRTF = ""
        mvarRTFFile = ""
        RTFNeedsSaving = False
        mvarBodyText = ""
        UpdateCount = True
        Exit Sub
L0:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub
    ''' <summary>
    ''' The viewpoint is added first so that it becomes index 1 and ViewPointID returns it. Zero and
    ''' negative IDs are ignored. For example, ViewpointID 7 with Characters_1 = 7 and Characters_2
    ''' = 3 gives CharIDs {7, 3}.
    ''' </summary>
    Protected Sub ReadCharacterIDs(ByRef sData As clsSettings)
        On Error Resume Next
        CharIDs.Clear()
        Dim c As Integer
        Dim id As Integer
        id = sData.sGet("ViewpointID", 0)
        If id > 0 Then CharIDs.Add(id, id)
        For c = 1 To sData.SetCount("Characters")
            id = sData.sGet("Characters_" & c, 0)
            If id > 0 Then
                If CharIDs.Count = 0 Then
                    CharIDs.Add(id, id)
                ElseIf id <> CharIDs(1) Then
                    CharIDs.Add(id, id)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Replaces the location list with the positive IDs from Locations_1 onward; a repeated ID
    ''' fails on Add and is skipped.
    ''' </summary>
    Protected Sub ReadLocationIDs(ByRef sData As clsSettings)
        On Error Resume Next
        LocIDs.Clear()
        Dim c, id As Integer
        For c = 1 To sData.SetCount("Locations")
            id = sData.sGet("Locations_" & c, 0)
            If id > 0 Then LocIDs.Add(id, id)
        Next
    End Sub
    ''' <summary>
    ''' Works the same way as ReadLocationIDs, for the Items entries.
    ''' </summary>
    Protected Sub ReadItemIDs(ByRef sData As clsSettings)
        On Error Resume Next
        ItemIDs.Clear()
        Dim c, id As Integer
        For c = 1 To sData.SetCount("Items")
            id = sData.sGet("Items_" & c, 0)
            If id > 0 Then ItemIDs.Add(id, id)
        Next
    End Sub
    ''' <summary>
    ''' Reads a separate description file from the project's Data folder. Its text is used only when
    ''' the scene has no description yet, and the file is deleted when it is empty.
    ''' </summary>
    Protected Sub LoadBackwardCompatData(ByVal ProjectPath As String, ByVal cData As clsSettings)
        Dim s$
        On Error GoTo L0
        'v4 description was not stored in the xml wrapper
        If cData.sGet("DescFile", "") <> "" Then
            s = cData.sGet("DescFile", "")
            If s <> "" Then
                s = Path.Combine(Path.Combine(ProjectPath, "Data"), s)
                ' Refuses a DescFile name that resolves outside the Data folder, so neither the
                ' load nor the erase can reach other files.
                If IsInsideFolder(Path.Combine(ProjectPath, "Data"), s) Then
                    If mvarDesc = "" Then cFile.LoadTextFile(s, mvarDesc, False)
                    If cFile.FileSize(s) = 0 Then cFile.EraseFile(s)
                End If
            End If
        End If
        Exit Sub
L0:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub
    ''' <summary>
    ''' Same steps as ImportV4RTF but with the RTF folder from RTFPathV3, and RTFNeedsSaving is not
    ''' set.
    ''' </summary>
    Public Function ImportYW4RTF(ByVal Projectpath As String) As Boolean
        If mvarRTFFile = "" Then
            cLog.AddAction("No RTF filename in scene " & Title, "", "")
            Return False
        End If
        Dim RTFFile As String = Path.Combine(RTFPathV3(Projectpath), mvarRTFFile)
        If IsInsideFolder(RTFPathV3(Projectpath), RTFFile) AndAlso cFile.LoadTextFile(RTFFile, mvarTextRTF, False) Then
            LastChangedRTF = Now()
            Return True
        Else
            cLog.AddAction("Could not find or load " & RTFFile, "", "")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Resolves both paths to full form before comparing, so ".." segments cannot escape. The
    ''' trailing separator stops "C:\P\RTF2\a.rtf" from matching the root "C:\P\RTF". An empty
    ''' Folder means the current directory, and a path that GetFullPath rejects gives False. The
    ''' comparison ignores case.
    ''' </summary>
    Private Function IsInsideFolder(ByVal Folder As String, ByVal FilePath As String) As Boolean
        Try
            Dim root As String = Path.GetFullPath(If(Folder = "", ".", Folder))
            If Not root.EndsWith(Path.DirectorySeparatorChar.ToString()) Then root &= Path.DirectorySeparatorChar
            Return Path.GetFullPath(FilePath).StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Gives the RTF subfolder under the project folder; ImportYW4RTF uses it both to build the
    ''' file path and as the root for the containment check.
    ''' </summary>
    Public Function RTFPathV3(ProjectPath As String) As String
        RTFPathV3 = Path.Combine(ProjectPath, "RTF")
    End Function
End Class
