' Keeps the project's characters in the generic base collection and rebuilds that collection from
' the CHARACTERS section of project XML. The section is split into chunks, each chunk is parsed
' into a clsYW4Character, and each character is added through AddChar.
Imports SJVars.clsShared
Imports BelroZa.XMLClasses
Public Class clsYW4Characters : Inherits clsGenericYW4Base(Of clsYW4Character)
    Public Event Saved(ID As Integer)
    Private cHtml = New clsXml

    Public Function CharByID(ID As Integer) As clsYW4Character
        Return Item(ID)
    End Function
    Public Function CharByIndex(Index As Integer) As clsYW4Character
        Return ByIndex(Index)
    End Function
    Public Function AddChar(ByRef Character As clsYW4Character) As Boolean
        If Added(Character) Then
            Character.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True unless adding a character fails or a runtime error occurs; in either case it
    ''' returns False at once, and characters added before that point stay in the collection.
    ''' </summary>
    Public Function ImportYW4(XMLData As String) As Boolean
        On Error GoTo L0
        ImportYW4 = True
        Clear()
        Dim CharXMLArr(1) As String, NewChar As clsYW4Character, loopCnt As Int32
        cHtml.ExtractXMLArray(XMLData, "<CHARACTERS>", "</CHARACTERS>", "</CHARACTER>", CharXMLArr)
        For loopCnt = 0 To UBound(CharXMLArr)
            ' The test is case-insensitive, and chunks without a character opening tag are
            ' skipped.
            If InStr(1, CharXMLArr(loopCnt), "<Character>", CompareMethod.Text) > 0 Then
                NewChar = New clsYW4Character
                NewChar.ImportYW4(CharXMLArr(loopCnt))
                ' A SortOrder of 0 becomes the chunk position plus one, e.g. the chunk at index 2
                ' gets 3; skipped chunks still count toward the position.
                If NewChar.SortOrder = 0 Then NewChar.SortOrder = loopCnt + 1
                If Not AddChar(NewChar) Then
                    cLog.AddAction("Unable to add character " & NewChar.Title & " to project.", "", "")
                    Return False
                End If
            End If
        Next
        CharXMLArr = Nothing
        Exit Function
L0:
        Return False
    End Function
End Class
