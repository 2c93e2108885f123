' Holds the fields every XML-backed record shares (ID, title, description, tags, aliases, image
' file, notes, sort order and an unused flag) and converts them to and from an XML fragment.
' Derived classes supply the rest of a record, and other code reaches these members through
' clsBaseIface. BaseDataAsXML writes only non-default fields through cXml. BaseCreateFromXML first
' clears every field with BaseClear, then reads the same element names back. The
' semicolon-delimited Tags string is split on demand, while AKA is split into mvarAKAArray
' whenever it is set. Save and TriggerSaveEvent only raise Saved with the current ID for handlers
' to act on.
Imports Logging

Namespace XMLClasses
    Public MustInherit Class clsBase
        Implements clsBaseIface

        ''' <summary>
        ''' Per-instance helper that does the CDATA, boolean and integer wrapping for BaseDataAsXML
        ''' and the matching extraction for BaseCreateFromXML.
        ''' </summary>
        Public cXml As New clsXml

        ''' <summary>
        ''' Raised by both Save and TriggerSaveEvent with mvarID as it stands at the moment of the
        ''' call; nothing in this class writes any data when it fires.
        ''' </summary>
        Public Event Saved(ByVal ID As Integer)

        Friend mvarTags As String = ""
        Friend mvarUnused As Boolean
        Public mvarID As Integer 'local copy
        Friend mvarTITLE As String = "" 'local copy
        Friend mvarSortOrder As Integer
        Friend mvarImageFile As String = ""
        Friend mvarDesc As String = "" 'local copy
        Friend mvarNotes As String = ""
        ''' <summary>
        ''' Public, so code can write it directly; doing so skips the AKA setter and leaves
        ''' mvarAKAArray holding the previous split.
        ''' </summary>
        Public mvarAKA As String = "" 'local copy
        ''' <summary>
        ''' Cached split of mvarAKA, refreshed by the AKA setter and by BaseCreateFromXML; it is
        ''' Nothing after BaseClear or on a new instance until one of them runs.
        ''' </summary>
        Friend mvarAKAArray() As String

        ''' <summary>
        ''' Protected and empty, so instances exist only through derived classes and start from the
        ''' field initialisers: empty strings, zero, False, and mvarAKAArray set to Nothing.
        ''' </summary>
        Protected Sub New()
            'do nothing
        End Sub

        ''' <summary>
        ''' Returns Title, so a derived class that overrides Title also changes what ToString shows.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Title
        End Function

        ''' <summary>
        ''' Resets every field to the same defaults the initialisers give, so BaseCreateFromXML
        ''' starts from a blank record; cXml and any Saved handlers are left in place.
        ''' </summary>
        Public Sub BaseClear() Implements clsBaseIface.BaseClear
            mvarTags = ""
            mvarUnused = False
            mvarID = 0
            mvarTITLE = ""
            mvarSortOrder = 0
            mvarImageFile = ""
            mvarDesc = ""
            mvarNotes = ""
            mvarAKA = ""
            mvarAKAArray = Nothing
        End Sub


        Public Property ID() As Integer Implements clsBaseIface.ID
            Get
                ID = mvarID
            End Get
            Set(value As Integer)
                mvarID = value
            End Set
        End Property

        Public Overridable Property Title As String Implements clsBaseIface.Title
            Get
                Title = mvarTITLE
            End Get
            Set(value As String)
                mvarTITLE = value
            End Set
        End Property

        Public Property Unused As Boolean Implements clsBaseIface.Unused
            Get
                Unused = mvarUnused
            End Get
            Set(value As Boolean)
                mvarUnused = value
            End Set
        End Property

        ''' <summary>
        ''' Without a semicolon the whole string comes back as one element, so an empty Tags gives
        ''' {""}; with one, empty pieces are dropped but spaces are kept, so "a;; b" gives {"a", "
        ''' b"}.
        ''' </summary>
        Public ReadOnly Property SplitTags() As String() Implements clsBaseIface.SplitTags
            Get
                If mvarTags.Contains(";") Then
                    SplitTags = mvarTags.Split({";"}, StringSplitOptions.RemoveEmptyEntries)
                Else
                    SplitTags = {mvarTags}
                End If
            End Get
        End Property

        Public Property Tags As String Implements clsBaseIface.Tags
            Get
                Tags = mvarTags
            End Get
            Set(value As String)
                mvarTags = value
            End Set
        End Property

        Public Property SortOrder As Integer Implements clsBaseIface.SortOrder
            Get
                SortOrder = mvarSortOrder
            End Get
            Set(value As Integer)
                mvarSortOrder = value
            End Set
        End Property

        Public Property AKA() As String Implements clsBaseIface.AKA
            Get
                AKA = mvarAKA
            End Get

            Set(value As String)
                mvarAKA = value
                ' Keeps the cached array in step with the string; because of RemoveEmptyEntries,
                ' "x;;y;" caches {"x", "y"} and an empty value caches an empty array.
                mvarAKAArray = mvarAKA.Split({";"}, StringSplitOptions.RemoveEmptyEntries)
            End Set
        End Property


        Public ReadOnly Property AKAArray As String() Implements clsBaseIface.AKAArray
            Get
                ' Only an alias list that has never been split (after BaseClear or on a new
                ' instance) reports {""}; an AKA set to "" reports an empty array instead.
                If mvarAKAArray Is Nothing Then
                    AKAArray = {""}
                Else
                    AKAArray = mvarAKAArray
                End If
            End Get
        End Property

        Public Property ImageFile() As String Implements clsBaseIface.ImageFile
            Get
                ImageFile = mvarImageFile
            End Get
            Set(Value As String)
                mvarImageFile = Value
            End Set
        End Property

        Public Property DescText() As String Implements clsBaseIface.DescText
            Get
                DescText = mvarDesc
            End Get
            Set(value As String)
                mvarDesc = value
            End Set
        End Property

        Public Property Notes() As String Implements clsBaseIface.Notes
            Get
                Notes = mvarNotes
            End Get
            Set(value As String)
                mvarNotes = value
            End Set
        End Property

        Public Function HasNote() As Boolean Implements clsBaseIface.HasNote
            ' Notes made only of whitespace count as no note.
            If mvarNotes.Trim = "" Then
                HasNote = False
            Else
                HasNote = True
            End If
        End Function

        Public Function PassesTagFilter(ByVal TagFilter As String) As Boolean Implements clsBaseIface.PassesTagFilter
            ' A blank or whitespace-only filter accepts every record.
            If TagFilter.Trim = "" Then
                PassesTagFilter = True
            Else
                ' Case-insensitive substring test on the whole tag string rather than on each tag,
                ' so filter "art" passes Tags "party;music", and a filter may span a semicolon.
                If mvarTags.ToLower.Contains(TagFilter.ToLower) Then
                    PassesTagFilter = True
                Else
                    PassesTagFilter = False
                End If
            End If
        End Function

        ''' <summary>
        ''' Builds the base elements as a fragment indented by two tabs, one line per element and no
        ''' enclosing element, so a derived class can add its own lines around it.
        ''' </summary>
        Public Function BaseDataAsXML() As String Implements clsBaseIface.BaseDataAsXML
            Dim sLine As String = ""
            Dim sTemp As New System.Text.StringBuilder
            Dim sPad As String = vbTab & vbTab

            BaseDataAsXML = ""

            ' Each element has its own Try, so a failure is logged and the remaining elements are
            ' still written.
            Try
                ' Zero, blank, False and empty values are left out entirely, so a record that has
                ' only a title yields a single Title line.
                If mvarID <> 0 Then
                    ' The ID is written as plain text, not CDATA, and is read back with
                    ' ExtractInt.
                    sLine = sPad & "<ID>" & mvarID & "</ID>"
                    sTemp.AppendLine(sLine)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

            Try
                If mvarTITLE.Trim <> "" Then
                    sLine = sPad & cXml.EncloseCData(mvarTITLE, "<Title>", "</Title>")
                    sTemp.AppendLine(sLine)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

            Try
                ' Only Desc is reset from Nothing to empty here, and this changes the stored field
                ' itself, not just the output.
                If mvarDesc Is Nothing Then mvarDesc = ""
                If mvarDesc.Trim <> "" Then
                    sLine = sPad & cXml.EncloseCData(mvarDesc, "<Desc>", "</Desc>")
                    sTemp.AppendLine(sLine)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

            Try
                If mvarTags.Trim <> "" Then
                    sLine = sPad & cXml.EncloseCData(mvarTags, "<Tags>", "</Tags>")
                    sTemp.AppendLine(sLine)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

            Try
                If mvarImageFile.Trim <> "" Then
                    sLine = sPad & cXml.EncloseCData(mvarImageFile, "<ImageFile>", "</ImageFile>")
                    sTemp.AppendLine(sLine)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

            Try
                If mvarNotes.Trim <> "" Then
                    sLine = sPad & cXml.EncloseCData(mvarNotes, "<Notes>", "</Notes>")
                    sTemp.AppendLine(sLine)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

            Try
                If mvarUnused Then
                    sLine = sPad & cXml.EncloseBool(mvarUnused, "<Unused>", "</Unused>")
                    sTemp.AppendLine(sLine)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

            Try
                If mvarSortOrder <> 0 Then
                    sLine = sPad & cXml.EncloseInt(mvarSortOrder, "<SortOrder>", "</SortOrder>")
                    sTemp.AppendLine(sLine)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

            Try
                ' Unlike the other strings, AKA is not trimmed, so an alias string made only of
                ' whitespace is still written.
                If mvarAKA <> "" Then
                    sLine = sPad & cXml.EncloseCData(mvarAKA, "<AKA>", "</AKA>")
                    sTemp.AppendLine(sLine)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try

            BaseDataAsXML = sTemp.ToString
        End Function

        ''' <summary>
        ''' Returns True only if every extraction completes; reads the same element names that
        ''' BaseDataAsXML writes.
        ''' </summary>
        Public Function BaseCreateFromXML(ByVal XMLData As String) As Boolean Implements clsBaseIface.BaseCreateFromXML
            Dim bResult As Boolean = False
            ' Clearing first means a field that is never reached ends up at its default rather
            ' than keeping the previous record's value.
            BaseClear()
            ' One Try covers all the reads, so an exception stops at that field. Earlier fields
            ' keep what was read, later ones stay cleared, and the result is False.
            Try
                mvarID = cXml.ExtractInt(XMLData, "ID")
                mvarUnused = cXml.ExtractBool(XMLData, "Unused")
                mvarTITLE = cXml.ExtractCData(XMLData, "Title")
                mvarDesc = cXml.ExtractCData(XMLData, "Desc")
                mvarTags = cXml.ExtractCData(XMLData, "Tags")
                mvarAKA = cXml.ExtractCData(XMLData, "AKA")
                Try
                    ' The split is recomputed here because the fields are assigned directly,
                    ' bypassing the AKA setter; if the split fails it is ignored, mvarAKAArray
                    ' stays Nothing, and AKAArray then yields {""}.
                    mvarAKAArray = mvarAKA.Split({";"}, StringSplitOptions.RemoveEmptyEntries)
                Catch ex As Exception
                End Try
                mvarImageFile = cXml.ExtractCData(XMLData, "ImageFile")
                mvarNotes = cXml.ExtractCData(XMLData, "Notes")
                mvarSortOrder = cXml.ExtractInt(XMLData, "SortOrder")


                bResult = True
            Catch ex As Exception
                cLog.AddAction(ex, GetCurrentMethod)
            End Try
            Return bResult
        End Function

        Public Sub TriggerSaveEvent() Implements clsBaseIface.TriggerSaveEvent
            RaiseEvent Saved(mvarID)
        End Sub

        ''' <summary>
        ''' Same as TriggerSaveEvent: it raises Saved and does not persist anything itself.
        ''' </summary>
        Public Sub Save() Implements clsBaseIface.Save
            RaiseEvent Saved(mvarID)
        End Sub
    End Class
End Namespace
