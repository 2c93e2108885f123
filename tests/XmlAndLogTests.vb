Imports BelroZa.XMLClasses
Imports Xunit

' BelroZa's tagged-text helpers as the project's records use them, and the in-memory log.
Public Class XmlAndLogTests

    ''' <summary>
    ''' Each value is wrapped in its own tag and read back by tag from one combined string. The
    ''' Title holds &amp;, &lt; and quotes, and the Bio holds a closing Title tag, so the round trip
    ''' must keep markup characters inside values intact.
    ''' </summary>
    <Fact>
    Public Sub RecordWrittenWithTagsReadsBack()
        Dim cXml As New clsXml
        Dim Stamp As New DateTime(2024, 3, 5, 14, 30, 0)
        Dim Record As String = cXml.CreateOpenTag("CHARACTER") &
            cXml.EncloseInt(42, "ID") &
            cXml.EncloseString("Tom & <Jerry> ""cat""", "Title") &
            cXml.EncloseCData("Bio with </Title> inside", "Bio") &
            cXml.EncloseBool(True, "Major") &
            cXml.EncloseFloat(2.5, "Rating") &
            cXml.EncloseDate(Stamp, "Updated") &
            cXml.CreateCloseTag("CHARACTER")
        Assert.Equal(42, cXml.ExtractInt(Record, "ID"))
        Assert.Equal("Tom & <Jerry> ""cat""", cXml.ExtractString(Record, "Title"))
        Assert.Equal("Bio with </Title> inside", cXml.ExtractCData(Record, "Bio"))
        Assert.True(cXml.ExtractBool(Record, "Major"))
        Assert.Equal(2.5, cXml.ExtractFloat(Record, "Rating"))
        Assert.Equal(Stamp, cXml.ExtractDate(Record, "Updated"))
        ' RemoveChar strips from the caller's own string.
        Dim Title As String = "Tom & Jerry"
        ' The assert below passes only because RemoveChar changes Title itself. Removing "&" keeps
        ' the spaces on both sides of it, so two spaces remain.
        cXml.RemoveChar(Title, "&")
        Assert.Equal("Tom  Jerry", Title)
    End Sub

    <Fact>
    Public Sub MissingTagGivesTheDefault()
        Dim cXml As New clsXml
        Dim Record As String = cXml.EncloseInt(7, "ID")
        ' An absent tag yields the type's default instead of an error: 0, False and an empty
        ' string.
        Assert.Equal(0, cXml.ExtractInt(Record, "SortOrder"))
        Assert.False(cXml.ExtractBool(Record, "Unused"))
        Assert.Equal("", cXml.ExtractString(Record, "Title"))
    End Sub

    <Fact>
    Public Sub LogKeepsEntriesInOrderUntilCleared()
        ' cLog is shared, so it is cleared first. Otherwise, entries left by other tests would
        ' change the line count.
        Logging.cLog.Clear()
        Logging.cLog.AddAction("first")
        Logging.cLog.AddError("second", "Caller")
        ' The final line feed is trimmed before splitting, so the split gives exactly one element
        ' per entry, two here.
        Dim Lines() As String = Logging.cLog.EntireLog().TrimEnd(ControlChars.Lf).Split(ControlChars.Lf)
        Assert.Equal(2, Lines.Length)
        Assert.EndsWith(" first", Lines(0))
        ' AddError appends " in " and the caller name after the message.
        Assert.EndsWith(" second in Caller", Lines(1))
        Logging.cLog.Clear()
        Assert.Equal(0, Logging.cLog.Count())
        Assert.Equal("", Logging.cLog.EntireLog())
    End Sub
End Class
