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
    ''' The tag helpers are BelroZa's (XMLClasses.clsXml).
    ''' </summary>
    Private ReadOnly cXml As New BelroZa.XMLClasses.clsXml

    Public Function ConvertToCloseTag(ByVal Tag As String) As String
        Return cXml.ConvertToCloseTag(Tag)
    End Function

    Public Function ExtractBetweenTags(ByVal Text As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Return cXml.ExtractBetweenTags(Text, StartTag, EndTag)
    End Function

    Public Function ExtractWithTags(ByVal Text As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Return cXml.ExtractWithTags(Text, StartTag, EndTag)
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
