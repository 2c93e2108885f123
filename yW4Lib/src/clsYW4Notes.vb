Imports SJVars.clsShared
Imports BelroZa.XMLClasses
Public Class clsYW4Notes : Inherits clsGenericYW4Base(Of clsYW4Note)
    Private cHtml = New clsXml

    Public Function NoteByID(ID As Integer) As clsYW4Note
        Return Item(ID)
    End Function
    Public Function NoteByIndex(Index As Integer) As clsYW4Note
        Return ByIndex(Index)
    End Function

    ''' <summary>
    ''' Returns True unless a note cannot be added or an error occurs.
    ''' </summary>
    Public Function ImportYW4(XMLData As String) As Boolean
        ' Any run-time error jumps to L0, and the method returns False. Notes added before the
        ' error stay in the collection.
        On Error GoTo L0
        ImportYW4 = True
        Clear()
        Dim NoteXMLArr(1) As String, NewNote As clsYW4Note, loopCnt As Int32
        cHtml.ExtractXMLArray(XMLData, XMLOpenNoteSetTag, XMLCloseNoteSetTag, XMLCloseNoteTag, NoteXMLArr)
        For loopCnt = 0 To UBound(NoteXMLArr)
            ' Only fragments holding the open note tag become notes, matched case-insensitively.
            ' All other fragments are skipped.
            If InStr(1, NoteXMLArr(loopCnt), XMLOpenNoteTag, CompareMethod.Text) > 0 Then
                NewNote = New clsYW4Note
                NewNote.ImportYW4(NoteXMLArr(loopCnt))
                ' A note without a SortOrder takes its 1-based position among all fragments,
                ' skipped ones included. The fragment at index 2 gets 3.
                If NewNote.SortOrder = 0 Then NewNote.SortOrder = loopCnt + 1
                If Added(NewNote) Then
                    NewNote.AddedToProject = True
                Else
                    cLog.AddAction("Unable to add note " & NewNote.Title & " to project.", "", "")
                    Return False
                End If
            End If
        Next
        ' Leaves with the True result set at the start.
        Exit Function
L0:
        Return False
    End Function
End Class
