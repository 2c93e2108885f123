''' <summary>
''' Holds the project's chapters in the generic base collection and rebuilds them from a CHAPTERS
''' XML block. The block is split into CHAPTER fragments, and each one is parsed by
''' clsYW4Chapter.ImportYW4. Chapters enter only through AddChapter, which marks them AddedToProject
''' when the base accepts them. Lookups by ID or 1-based index pass straight to the base methods.
''' </summary>
Public Class clsYW4Chapters
    Inherits clsGenericYW4Base(Of yW4Lib.clsYW4Chapter)
    Dim cHtml As Object = New BelroZa.XMLClasses.clsXml

    Public Sub RemoveChapterByIndex(ByVal Index As Integer)
        ' Any exception from the base removal is swallowed, and the call returns normally.
        Try
            RemoveByIndex(Index)
        Catch ex As Exception
            ' do nothing.  probably there isn't anything in the collection
        End Try
    End Sub

    Public Function ChapterID(ByVal Index As Integer) As Integer
        ChapterID = IDFromIndex(Index)
    End Function

    Public Function ChapterByID(ByVal ID As Integer) As clsYW4Chapter
        ChapterByID = MyBase.Item(ID)
    End Function

    Public Function ChapterByIndex(ByVal Index As Integer) As clsYW4Chapter
        ChapterByIndex = ByIndex(Index)
    End Function

    Public Function AddChapter(ByRef Chapter As clsYW4Chapter) As Boolean
        If Added(Chapter) Then
            Chapter.AddedToProject = True
            AddChapter = True
        Else
            AddChapter = False
        End If
    End Function


    Public Function ImportYW4(ByVal XMLData As String) As Boolean
        ' Unlike the chapter import, an error here jumps to L0 without resuming, so the remaining
        ' fragments are abandoned and False is returned.
        On Error GoTo L0
        ImportYW4 = True
        Clear()
        Dim ChapterXML(1) As String
        Dim Chap As clsYW4Chapter
        Dim i As Integer
        cHtml.ExtractXMLArray(XMLData, "<CHAPTERS>", "</CHAPTERS>", "</CHAPTER>", ChapterXML)
        For i = 0 To UBound(ChapterXML)
            If InStr(1, ChapterXML(i), "<CHAPTER>", vbTextCompare) > 0 Then
                Chap = New clsYW4Chapter()
                Chap.ImportYW4(ChapterXML(i))
                ' A missing or non-positive sort order falls back to the fragment's array position
                ' plus one: the third element (i = 2) gets 3, with skipped elements counted too.
                If Chap.SortOrder <= 0 Then Chap.SortOrder = i + 1
                If Not AddChapter(Chap) Then
                    SJVars.clsShared.cLog.AddAction("Unable to add chapter " & Chap.Title & " to project.", "", "")
                    ' Importing continues with the remaining chapters; a single failure only turns
                    ' the result to False.
                    ImportYW4 = False
                End If
            End If
        Next i
        Erase ChapterXML
        Exit Function
L0:
        ImportYW4 = False
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
    End Function

    Public Function ChapterIndex(ByVal ChID As Integer) As Integer
        ChapterIndex = IndexFromID(ChID)
    End Function
End Class
