Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' Plain-text helpers: word count, line ends, quotes, comparing. Subs taking Text ByRef change
''' the caller's string.
''' </summary>
Public Class clsText
    ''' <summary>
    ''' The number of words: runs of characters between white space; with LettersOnly only those
    ''' holding a letter or digit count, so a lone dash or ellipsis is no word.
    ''' </summary>
    Public Function Wordcount(ByVal Text As String, ByVal LettersOnly As Boolean) As Integer
        If Text Is Nothing Then Return 0
        Dim Words As String() = Text.Split(DirectCast(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries)
        If Not LettersOnly Then Return Words.Length
        Return Words.Count(Function(w) w.Any(AddressOf Char.IsLetterOrDigit))
    End Function

    ''' <summary>
    ''' True when the two strings are equal, case aside.
    ''' </summary>
    Public Function StringsEqual(ByVal First As String, ByVal Second As String) As Boolean
        Return String.Equals(First, Second, StringComparison.CurrentCultureIgnoreCase)
    End Function

    Public Function AddDoubleQuotes(ByVal Text As String) As String
        Return """" & Text & """"
    End Function

    Public Function CRLF2LF(ByVal Text As String) As String
        Return Text.Replace(vbCrLf, vbLf)
    End Function

    ''' <summary>
    ''' Each line break (CRLF, CR or LF) becomes a space.
    ''' </summary>
    Public Function CRLFToSpaces(ByVal Text As String) As String
        Return Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    ''' <summary>
    ''' Runs of spaces become one space.
    ''' </summary>
    Public Function RemoveDblSpaces(ByVal Text As String) As String
        Return Regex.Replace(Text, " {2,}", " ")
    End Function

    ''' <summary>
    ''' The text without the line breaks at its end.
    ''' </summary>
    Public Function StripCRLFFromEnd(ByVal Text As String) As String
        Return Text.TrimEnd(ControlChars.Cr, ControlChars.Lf)
    End Function

    Public Sub RemoveCRLFFromEnd(ByRef Text As String)
        Text = StripCRLFFromEnd(Text)
    End Sub

    ''' <summary>
    ''' Removes white space, line breaks and other control characters from the end.
    ''' </summary>
    Public Sub EatCrapFromEnd(ByRef Text As String)
        Dim i As Integer = Text.Length
        Do While i > 0 AndAlso (Char.IsWhiteSpace(Text(i - 1)) OrElse Char.IsControl(Text(i - 1)))
            i -= 1
        Loop
        Text = Text.Substring(0, i)
    End Sub

    ''' <summary>
    ''' The 1-based position of the first of any of the characters Chars, 0 when none is there.
    ''' </summary>
    Public Function FindFirst(ByVal Text As String, ByVal Chars As String) As Integer
        Return Text.IndexOfAny(Chars.ToCharArray) + 1
    End Function

    ''' <summary>
    ''' Selects the whole text of the box.
    ''' </summary>
    Public Sub HighlightText(ByVal Box As TextBox)
        Box.SelectionStart = 0
        Box.SelectionLength = Box.TextLength
    End Sub

    ''' <summary>
    ''' Replaces each Marker in turn by OpenText and CloseText: "a "b" c" with quotes gives
    ''' a ``b'' c.
    ''' </summary>
    Public Function ReplaceAlternatingMarkers(ByVal Text As String, ByVal Marker As Char, ByVal OpenText As String, ByVal CloseText As String) As String
        Dim Result As New Text.StringBuilder
        Dim Opening As Boolean = True
        For Each c As Char In Text
            If c = Marker Then
                Result.Append(If(Opening, OpenText, CloseText))
                Opening = Not Opening
            Else
                Result.Append(c)
            End If
        Next
        Return Result.ToString
    End Function

    ''' <summary>
    ''' Within each OpenTag...CloseTag block, replaces Find by ReplaceWith.
    ''' </summary>
    Public Sub ReplaceWithinBlocks(ByRef Text As String, ByVal OpenTag As String, ByVal CloseTag As String, ByVal Find As String, ByVal ReplaceWith As String)
        Text = Regex.Replace(Text, Regex.Escape(OpenTag) & ".*?" & Regex.Escape(CloseTag),
                             Function(m) m.Value.Replace(Find, ReplaceWith), RegexOptions.Singleline)
    End Sub
End Class
