' Keeps the project's chapters in the generic base collection and relays each member chapter's
' Saved event as its own Saved event. AddChapter and InsertChapter attach that handler and mark
' the chapter AddedToProject only when the base accepts it, and the removal methods detach it
' first. XML output wraps each chapter's DataAsXML in a CHAPTERS element, and CreateFromXML clears
' the collection before delegating to UpdateFromXML. Resort orders chapters by SortOrder and then
' renumbers them consecutively.
Option Strict Off
Option Explicit On

Imports yW2Lib
Imports yW3Lib
Imports SJZip
Imports SJVars

Public Class clsChapters
    Inherits BelroZa.XMLClasses.clsGenericBase(Of clsChapter)

    Private cXml As New BelroZa.XMLClasses.clsXml

    Public Event Saved(ByVal ID As Integer)

    Public Sub RemoveChapterByIndex(ByVal Index As Integer)

        Try

            ' The handler is detached before removal so the removed chapter no longer reaches this
            ' collection's Saved event; any failure, such as a bad index, is swallowed without
            ' logging.
            RemoveHandler Me.ChapterByIndex(Index).Saved, AddressOf Chapter_Saved
            Me.RemoveByIndex(Index)

        Catch ex As Exception


        End Try

    End Sub

    Public Function ChapterID(ByVal Index As Integer) As Integer

        ChapterID = Me.IDFromIndex(Index)

    End Function

    Public Function ChapterByID(ByVal ID As Integer) As clsChapter
        ChapterByID = MyBase.ByID(ID)
    End Function

    Public Function ChapterByIndex(ByVal Index As Integer) As clsChapter
        ChapterByIndex = MyBase.ByIndex(Index)
    End Function

    Public Function AddChapter(ByRef Chapter As clsChapter) As Boolean

        ' Handler and flag are set only when the base accepted the chapter, so a rejected chapter
        ' is left unsubscribed.
        If MyBase.Added(Chapter) Then
            AddHandler Chapter.Saved, AddressOf Chapter_Saved
            Chapter.AddedToProject = True
            AddChapter = True
        Else
            AddChapter = False
        End If

    End Function

    Public Function SelectedChaptersAsXML(colIDS As BelroZa.XMLClasses.clsCollection(Of Integer)) As String
        Dim SB As New System.Text.StringBuilder

        SelectedChaptersAsXML = ""
        Try
            SB.AppendLine(vbTab & "<CHAPTERS>")

            ' Output follows the collection's order, not the order of colIDS; IDs are matched
            ' through the string form of each chapter's ID.
            For Each ch As clsChapter In Me.colObjects
                If colIDS.Contains(CStr(ch.ID)) Then
                    SB.AppendLine(ch.DataAsXML)
                End If
            Next

            SB.AppendLine(vbTab & "</CHAPTERS>")
            SelectedChaptersAsXML = SB.ToString()
        Catch ex As Exception

        End Try
    End Function

    Public Function WriteXML(ByRef SBP As System.Text.StringBuilder) As Boolean
        Dim objChapter As clsChapter

        Try
            ' Appends into the caller's builder; on an exception it returns False and whatever was
            ' already appended stays there.
            WriteXML = True
            SBP.AppendLine(vbTab & "<CHAPTERS>")
            For Each objChapter In Me.colObjects
                SBP.AppendLine(objChapter.DataAsXML)
            Next
            SBP.AppendLine(vbTab & "</CHAPTERS>")

        Catch ex As System.Exception
            WriteXML = False
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean

        Me.Clear()

        CreateFromXML = UpdateFromXML(XMLData)

    End Function

    Public Function UpdateFromXML(ByVal XMLData As String) As Boolean
        Dim objChapter As clsChapter
        Dim i As Integer
        Dim ArrayData(1) As String

        Try

            ' Chapters are added to those already present; only CreateFromXML clears first.
            UpdateFromXML = True

            cXml.ExtractXMLArray(XMLData, "<CHAPTERS>", "</CHAPTERS>", "</CHAPTER>", ArrayData)
            For i = 0 To (ArrayData.Length - 1)
                If ArrayData(i).IndexOf("<CHAPTER>", 0, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    objChapter = New clsChapter
                    objChapter.CreateFromXML(ArrayData(i))
                    ' A missing or non-positive SortOrder falls back to the chunk's position plus
                    ' one, e.g. the third chunk gets 3.
                    If objChapter.SortOrder <= 0 Then
                        objChapter.SortOrder = (i + 1)
                    End If
                    ' A failed add is logged and reported through the result, but parsing
                    ' continues with the next chunk.
                    If Not AddChapter(objChapter) Then
                        clsShared.cLog.AddAction("Unable to add chapter " & objChapter.Title & " to project.", "", "")
                        UpdateFromXML = False
                    End If
                End If

            Next
            Erase ArrayData

        Catch ex As System.Exception
            UpdateFromXML = False
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    Public Sub RemoveChapterByID(ByVal ID As Integer)
        If MyBase.IDUsed(ID) Then
            RemoveHandler Me.ChapterByID(ID).Saved, AddressOf Chapter_Saved
            MyBase.RemoveByID(ID)
        Else
            clsShared.cLog.AddAction("Tried to remove chapter ID " & ID & " but it's not in the project.", "", "")
        End If
    End Sub

    Public Function ChapterIndex(ByVal ChID As Integer) As Integer

        ChapterIndex = MyBase.IndexFromID(ChID)

    End Function

    Public Function InsertChapter(ByRef Chapter As clsChapter, ByVal BeforeIndex As Integer) As Boolean

        If MyBase.Inserted(Chapter, BeforeIndex) Then
            AddHandler Chapter.Saved, AddressOf Chapter_Saved
            Chapter.AddedToProject = True
            InsertChapter = True
        Else
            InsertChapter = False
        End If

    End Function

    Public Sub Resort()
        Dim ok As Boolean
        Dim i As Integer
        Dim ch As clsChapter
        Dim chNext As clsChapter
        Dim j As Integer
        Do
            ok = True
            ' Bubble-style pass: an adjacent pair out of order is swapped by removing the later
            ' chapter and inserting it at position i, before the earlier one. Passes repeat until
            ' none swaps, e.g. sort orders 1,3,2 become 1,2,3 after one swap; equal values are
            ' never swapped.
            For i = 1 To Me.Count - 1
                ch = Me.ByIndex(i)
                chNext = Me.ByIndex(i + 1)
                If chNext.SortOrder < ch.SortOrder Then
                    ok = False
                    ' The base methods are used directly so the Saved handler stays attached while
                    ' the chapter is moved.
                    Me.RemoveByID(chNext.ID)
                    If Not Me.Inserted(chNext, i) Then
                        'major error - put it back!
                        RemoveHandler chNext.Saved, AddressOf Chapter_Saved
                        ' AddChapter attaches a new handler, so the old one is removed first to
                        ' avoid a double subscription; the chapter ends up at the end of the
                        ' collection.
                        Me.AddChapter(chNext)
                        clsShared.cLog.AddAction("Error while sorting Chapters - could not put " & chNext.Title & " back.", "", "")
                        Exit Sub

                    End If
                End If
            Next
        Loop Until ok

        'Fix sortorder values
        j = 0
        ' Renumbering closes gaps and duplicates, e.g. 5,10,10 becomes 1,2,3.
        For Each ch In Me.colObjects
            j += 1
            ch.SortOrder = j
        Next
    End Sub

    Private Sub Chapter_Saved(ByVal ID As Integer)
        RaiseEvent Saved(ID)
    End Sub

End Class
