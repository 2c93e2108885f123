' Holds a project's books and converts them to and from XML. A clsBook wraps its base-class fields
' in a PROJECTBOOK element, and clsBooks wraps all books in a PROJECTBOOKS element when writing.
' On reading, clsBooks splits that element into pieces, builds a book from each and adds it
' through AddBook, which marks accepted books as belonging to the project. Resort reorders the
' collection in place by each book's SortOrder.
Option Explicit On

Imports BelroZa.XMLClasses
Imports SJVars.clsShared
Imports yW2Lib
Imports yW3Lib
Imports yW4Lib
Imports System.Text

Public Class clsBook
    Inherits clsBase
    Public AddedToProject As Boolean
    Public Const ObjectName As String = "Book"
    Public Sub Clear()
        BaseClear()
    End Sub
    ''' <summary>
    ''' Returns an empty string if building fails; the error is logged, not thrown.
    ''' </summary>
    Public Function DataAsXML() As String
        Dim res As String = ""
        Try
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine(vbTab & "<PROJECTBOOK>")
            sb.Append(BaseDataAsXML)
            sb.AppendLine(vbTab & "</PROJECTBOOK>")
            res = sb.ToString
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Return res
    End Function
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Dim res As Boolean = False
        Try
            ' Clearing first stops values from earlier content surviving in fields the XML does
            ' not set.
            Me.Clear()
            res = BaseCreateFromXML(XMLData)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Return res
    End Function
End Class
Public Class clsBooks
    Inherits clsGenericBase(Of clsBook)
    Private cXml As New BelroZa.XMLClasses.clsXml
    Public Shadows Function BookByID(ByVal ID As Integer) As clsBook
        Dim res As clsBook
        res = ByID(ID)
        Return res
    End Function
    Public Shadows Function BookByIndex(ByVal Index As Integer) As clsBook
        Dim res As clsBook
        res = ByIndex(Index)
        Return res
    End Function
    ''' <summary>
    ''' AddedToProject is set only when the base collection accepts the book; a rejected book is
    ''' left unmarked and False is returned.
    ''' </summary>
    Public Function AddBook(ByRef Book As clsBook) As Boolean
        Dim res As Boolean
        If Added(Book) = True Then
            Book.AddedToProject = True
            res = True
        Else
            res = False
        End If
        Return res
    End Function
    ''' <summary>
    ''' An ID not in the collection is logged and ignored instead of being passed on for removal.
    ''' </summary>
    Public Shadows Sub RemoveBookByID(ByVal ID As Integer)
        If IDUsed(ID) Then
            RemoveByID(ID)
        Else
            cLog.AddAction("Tried to remove Book ID " & ID &
                           " but it's not in the project.")
        End If
    End Sub
    Public Sub RemoveBookByIndex(ByVal Index As Integer)
        RemoveByIndex(Index)
    End Sub
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Dim res As Boolean = True
        Dim Books() As String
        Try
            Dim Book As clsBook
            Me.Clear()
            ReDim Books(1)
            ' Fills Books from the PROJECTBOOKS content, with the closing PROJECTBOOK tag passed
            ' as the separator.
            cXml.ExtractXMLArray(XMLData, "<PROJECTBOOKS>", "</PROJECTBOOKS>",
                                 "</PROJECTBOOK>", Books)
            Dim I As Integer
            For I = 0 To Books.Length - 1
                ' Pieces without an opening PROJECTBOOK tag, matched case-insensitively, are
                ' skipped.
                If InStr(1, Books(I), "<PROJECTBOOK>", CompareMethod.Text) > 0 Then
                    Book = New clsBook
                    Book.CreateFromXML(Books(I))
                    ' A book with no stored order gets its 1-based position among the pieces; for
                    ' example, the third piece (I = 2) gets SortOrder 3.
                    If Book.SortOrder = 0 Then
                        Book.SortOrder = I + 1
                    End If
                    ' The first book that cannot be added ends the load with False; books added
                    ' before it stay in the collection.
                    If AddBook(Book) = False Then
                        res = False
                        cLog.AddAction("Unable to add Book " & Book.Title &
                                       " to project.")
                        Exit Try
                    End If
                End If
            Next
            Books = Nothing
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            res = False
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Appends to the caller's builder so the books section can sit inside a larger document; on
    ''' error the builder may hold a partial section.
    ''' </summary>
    Public Function WriteXML(ByRef SBP As StringBuilder) As Boolean
        Dim res As Boolean
        Try
            Dim b As clsBook
            res = True
            SBP.AppendLine(vbTab & "<PROJECTBOOKS>")
            For Each b In colObjects
                SBP.AppendLine(b.DataAsXML)
            Next
            SBP.AppendLine(vbTab & "</PROJECTBOOKS>")
        Catch ex As Exception
            res = False
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Repeated passes over the 1-based positions: a book with a lower SortOrder than the one
    ''' before it is removed and reinserted one place earlier. For example, orders 2, 1, 3 become 1,
    ''' 2, 3 after one move and a clean pass. If reinsertion fails the book is appended at the end,
    ''' the error is logged and sorting stops.
    ''' </summary>
    Public Sub Resort()
        Dim ForceResortAgain As Boolean
        Dim I As Integer
        Dim thisBook As clsBook
        Dim nxtBook As clsBook
        Do
            ' Stays True only if a whole pass moves no book; any move sets it False and forces
            ' another pass.
            ForceResortAgain = True
            For I = 1 To Me.Count - 1
                thisBook = Me.ByIndex(I)
                nxtBook = Me.ByIndex(I + 1)
                If nxtBook.SortOrder < thisBook.SortOrder Then
                    ForceResortAgain = False
                    Me.RemoveByID(nxtBook.ID)
                    If Me.Inserted(nxtBook, I) = False Then
                        Me.AddBook(nxtBook)
                        cLog.AddAction("Error while sorting Books - could not put " &
                                       nxtBook.Title & " back.")
                        Exit Sub
                    End If
                End If
            Next
        Loop Until ForceResortAgain
    End Sub
End Class
