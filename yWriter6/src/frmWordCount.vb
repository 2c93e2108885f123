Option Strict Off
Option Explicit On

Imports SJVars
Imports SJVars.clsShared
''' <summary>
''' Shows the word-frequency list that BreakAndHash counted: each word with how often it occurs.
''' </summary>
Friend Class frmWordCount
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the counts into the list, since callers clear the collection afterwards. ByCount
    ''' puts the most frequent words first; otherwise the words are in alphabetical order.
    ''' </summary>
    Public Sub FillForm(ByVal Words As Collection, ByVal ByCount As Boolean)
        Dim Counts As New List(Of clsWordCount)
        For Each Word As clsWordCount In Words
            Counts.Add(Word)
        Next
        If ByCount Then
            Counts.Sort(Function(a, b) If(b.Count <> a.Count, b.Count.CompareTo(a.Count), String.CompareOrdinal(a.Word, b.Word)))
        Else
            Counts.Sort(Function(a, b) String.CompareOrdinal(a.Word, b.Word))
        End If
        ListWords.BeginUpdate()
        ListWords.Items.Clear()
        For Each Word As clsWordCount In Counts
            ListWords.Items.Add(Word.Word).SubItems.Add(CStr(Word.Count))
        Next
        ListWords.EndUpdate()
        lblTotal.Text = Counts.Count & " different words"
    End Sub

    Private Sub frmWordCount_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
    End Sub
End Class
