' Keeps the project notes as a clsGenericBase collection, loads and saves them as a <PROJECTNOTES>
' XML block, and relays each added note's Saved event as its own Saved event. AddNote fills in a
' missing SortOrder and hooks the note, and RemoveNoteByID unhooks a note before removing it.
' CreateFromXML clears the collection and loads through UpdateFromXML, which can also add notes to
' the ones already held.
Imports BelroZa.XMLClasses
Imports SJVars.clsShared

Public Class clsNotes
    Inherits clsGenericBase(Of clsNote)
    Dim cXml As New clsXml
    Public Event Saved(ByVal ID As Integer)
    Public Function NoteByID(ByVal ID As Integer) As clsNote
        Return Me.ByID(ID)
    End Function
    Public Function NoteByIndex(ByVal Index As Integer) As clsNote
        Return Me.ByIndex(Index)
    End Function
    Public Function AddNote(ByRef Note As clsNote) As Boolean
        If Me.Added(Note) Then
            ' A note added without an order goes after the last one.
            If Note.SortOrder = 0 Then Note.SortOrder = If(Me.Count > 1, Me.NoteByIndex(Me.Count - 1).SortOrder, 0) + 1
            Note.AddedToProject = True
            AddNote = True
            Me.AddHandlers(Note)
        Else
            AddNote = False
        End If
    End Function
    Public Sub RemoveNoteByID(ByVal ID As Integer)
        If Me.IDUsed(ID) Then
            Me.RemoveHandlers(Me.NoteByID(ID))
            Me.RemoveByID(ID)
        Else
            cLog.AddAction("Tried to remove note ID " & ID & " but it's not in the project.")
        End If
    End Sub
    ''' <summary>
    ''' The three handler helpers below swallow any exception and are skipped over when stepping in
    ''' the debugger.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Sub RemoveHandlers(ByRef Note As clsNote)
        Try
            RemoveHandler Note.Saved, AddressOf Note_Saved
        Catch ex As Exception
        End Try
    End Sub
    <DebuggerStepThrough()>
    Private Sub AddHandlers(ByRef Note As clsNote)
        Try
            AddHandler Note.Saved, AddressOf Note_Saved
        Catch ex As Exception
        End Try
    End Sub
    <DebuggerStepThrough()>
    Private Sub Note_Saved(ByVal ID As Integer)
        Try
            RaiseEvent Saved(ID)
        Catch ex As Exception
        End Try
    End Sub
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Me.Clear()
        CreateFromXML = Me.UpdateFromXML(XMLData, False)
    End Function
    ''' <summary>
    ''' There is no ID reset here. A chunk whose note has no SortOrder gets its 1-based chunk
    ''' position, and loading stops at the first note AddNote refuses, keeping the notes added
    ''' before it.
    ''' </summary>
    Public Function UpdateFromXML(ByVal XMLData As String, ByVal TriggerSaveEvent As Boolean) As Boolean
        UpdateFromXML = True
        Try
            Dim MyNotesArray(1) As String
            cXml.ExtractXMLArray(XMLData, "<PROJECTNOTES>", "</PROJECTNOTES>", "</PROJECTNOTE>", MyNotesArray)
            Dim Note As clsNote
            For l As Integer = 0 To MyNotesArray.Length - 1
                If InStr(1, MyNotesArray(l), "<PROJECTNOTE>", vbTextCompare) > 0 Then
                    Note = New clsNote
                    Note.CreateFromXML((MyNotesArray(l)))
                    If Note.SortOrder = 0 Then Note.SortOrder = l + 1
                    If Me.AddNote(Note) = False Then
                        UpdateFromXML = False
                        cLog.AddAction("Unable to add note " & Note.Title & " to project.")
                        Exit Function
                    End If
                    If TriggerSaveEvent = True Then Note.TriggerSaveEvent()
                End If
            Next l
            MyNotesArray = Nothing
        Catch
            UpdateFromXML = False
        End Try
    End Function
    Public Function WriteXML(ByRef SBP As System.Text.StringBuilder) As Boolean
        WriteXML = True
        Try
            SBP.AppendLine(vbTab & "<PROJECTNOTES>")
            For Each Note As clsNote In Me.colObjects
                SBP.AppendLine(Note.DataAsXML)
            Next
            SBP.AppendLine(vbTab & "</PROJECTNOTES>")
        Catch ex As Exception
            WriteXML = False
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    ''' <summary>
    ''' Moves a note one place ahead whenever its SortOrder is below its predecessor's, and repeats
    ''' passes until none moves. Unlike the locations version, it leaves the SortOrder values as
    ''' they are, gaps included. A failed reinsertion re-adds the note with Added and stops the
    ''' sort.
    ''' </summary>
    Public Sub Resort()
        Dim Change As Boolean
        Dim Note0, Note1 As clsNote

        Do
            Change = True
            For t As Integer = 1 To Me.Count - 1
                Note0 = Me.NoteByIndex(t)
                Note1 = Me.NoteByIndex(t + 1)
                If Note1.SortOrder < Note0.SortOrder Then
                    Change = False
                    Me.RemoveByID(Note1.ID)
                    If Not Me.Inserted(Note1, t) Then
                        Me.Added(Note1)
                        cLog.AddAction("Error while sorting Notes - could not put " & Note1.Title & " back.")
                        Exit Sub
                    End If
                End If
            Next t
        Loop Until Change = True
    End Sub
End Class
