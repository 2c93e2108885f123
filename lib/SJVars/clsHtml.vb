Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' HTML and tag helpers: entities, text between a start and an end marker, and HTML to text.
''' Subs taking Text ByRef change the caller's string.
''' </summary>
Public Class clsHtml
    Private Shared ReadOnly Tags As New Regex("<[^>]*>")

    Public Function HtmlDecode(ByVal Text As String) As String
        Return WebUtility.HtmlDecode(Text)
    End Function

    ''' <summary>
    ''' The text with HTML's special characters and every character past ASCII as entities.
    ''' </summary>
    Public Function TextToHtmlConst(ByVal Text As String) As String
        Dim Result As New Text.StringBuilder
        Dim s As String = WebUtility.HtmlEncode(Text)
        Dim i As Integer = 0
        Do While i < s.Length
            If AscW(s(i)) < 128 Then
                Result.Append(s(i))
            Else
                Result.Append("&#").Append(Char.ConvertToUtf32(s, i)).Append(";")
                If Char.IsHighSurrogate(s(i)) Then i += 1
            End If
            i += 1
        Loop
        Return Result.ToString
    End Function

    ''' <summary>
    ''' "&lt;SCENE&gt;" (or "&lt;SCENE id=1&gt;") gives "&lt;/SCENE&gt;".
    ''' </summary>
    Public Function ConvertToCloseTag(ByVal Tag As String) As String
        Dim Name As String = Tag.Trim("<"c, ">"c, "/"c).Split(" "c)(0)
        Return "</" & Name & ">"
    End Function

    ''' <summary>
    ''' The text between the first StartTag and the EndTag after it; "" when either is missing.
    ''' </summary>
    Public Function ExtractBetweenTags(ByVal Text As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim s As String = ExtractWithTags(Text, StartTag, EndTag)
        If s = "" Then Return ""
        Return s.Substring(StartTag.Length, s.Length - StartTag.Length - EndTag.Length)
    End Function

    ''' <summary>
    ''' As ExtractBetweenTags, with the two tags around it.
    ''' </summary>
    Public Function ExtractWithTags(ByVal Text As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim i As Integer = Text.IndexOf(StartTag, StringComparison.Ordinal)
        If i < 0 Then Return ""
        Dim j As Integer = Text.IndexOf(EndTag, i + StartTag.Length, StringComparison.Ordinal)
        If j < 0 Then Return ""
        Return Text.Substring(i, j + EndTag.Length - i)
    End Function

    ''' <summary>
    ''' Every StartTag...EndTag block, in any case, with its content replaced; the tags stay.
    ''' </summary>
    Public Function ReplaceBetweenTags(ByVal Text As String, ByVal StartTag As String, ByVal EndTag As String, ByVal Replacement As String) As String
        Return Regex.Replace(Text, "(" & Regex.Escape(StartTag) & ").*?(" & Regex.Escape(EndTag) & ")",
                             Function(m) m.Groups(1).Value & Replacement & m.Groups(2).Value, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    End Function

    ''' <summary>
    ''' Removes every StartTag...EndTag block with its markers; with no EndTag, StartTag is a tag
    ''' name and each &lt;Name&gt;...&lt;/Name&gt; goes.
    ''' </summary>
    Public Sub StripBetweenTags(ByRef Text As String, ByVal StartTag As String, Optional ByVal EndTag As String = "")
        If EndTag = "" Then
            EndTag = "</" & StartTag & ">"
            StartTag = "<" & StartTag & ">"
        End If
        Text = Regex.Replace(Text, Regex.Escape(StartTag) & ".*?" & Regex.Escape(EndTag), "", RegexOptions.Singleline)
    End Sub

    ''' <summary>
    ''' Removes every &lt;...&gt; tag.
    ''' </summary>
    Public Sub StripHTML(ByRef Text As String)
        Text = Tags.Replace(Text, "")
    End Sub

    ''' <summary>
    ''' Turns each &lt;br&gt; (also &lt;br/&gt;, &lt;br /&gt;) of RTF markup into an RTF line break.
    ''' </summary>
    Public Sub ConvertBR(ByRef Text As String)
        Text = Regex.Replace(Text, "<br\s*/?>", "\line ", RegexOptions.IgnoreCase)
    End Sub

    ''' <summary>
    ''' Line breaks for &lt;br&gt; and paragraph ends, the other tags removed, entities decoded.
    ''' </summary>
    Public Sub HTMLToPlainText(ByRef Text As String)
        Text = Regex.Replace(Text, "<br\s*/?>|</p>|</div>|</h\d>", vbCrLf, RegexOptions.IgnoreCase)
        Text = WebUtility.HtmlDecode(Tags.Replace(Text, ""))
    End Sub
End Class
