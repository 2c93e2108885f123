Imports System.Drawing
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' RTF held in a RichTextBox (txtMain), and the conversions between RTF, the project's markup,
''' HTML and plain text.
''' Markup: [b] [i] [u] [s] [h] around text (bold, italic, underline, strike, highlight), [l] [c] [r]
''' around paragraphs (left, centred, right), paragraphs ended by CRLF.
''' The conversions read the RTF text with their own tokenizer, so they give the same result on
''' every runtime: Mono's RichTextBox reads RTF but writes it badly (characters above 127 and
''' braces in the text are corrupted, alignment and highlight are dropped).
''' </summary>
Public Class clsRTF
    ''' <summary>
    ''' Converts rich text between RTF, the bracket markup, HTML and plain text, and edits text held
    ''' in a RichTextBox that is made on first use. Every conversion from RTF goes through
    ''' NextToken, which splits the RTF into tokens, and Parse, which builds a Doc of paragraphs
    ''' made of runs, each run carrying a format array F. WriteRuns then writes those runs as markup
    ''' or HTML, and DocToRTF writes a Doc back as RTF. MarkupToRTF builds a Doc from markup, and
    ''' BoxToDoc builds one from a RichTextBox for use under Mono. Each Parse call clears and
    ''' refills cErrors, so cErrors describes only the latest parse.
    ''' </summary>
    Private cLog As clsLog
    Private cSettings As clsSettings
    Private mvarBox As RichTextBox

    ''' <summary>Problems found by the last conversion (RtfToHTML and the others).</summary>
    Public ReadOnly Property cErrors As New Collection

    Public Sub New(ByVal Log As clsLog, ByVal Settings As clsSettings)
        cLog = Log
        cSettings = Settings
    End Sub

    ''' <summary>Made on first use: most instances only convert strings.</summary>
    Public ReadOnly Property txtMain As RichTextBox
        Get
            If mvarBox Is Nothing Then mvarBox = New RichTextBox
            Return mvarBox
        End Get
    End Property

#Region "The text in txtMain"

    ''' <summary>Text that is not RTF is loaded as plain text.</summary>
    Public Sub SetRTF(ByVal RTF As String)
        If IsRTF(RTF) Then
            Try
                ' If the control rejects the RTF, the error is logged and the same string is
                ' loaded below as plain text.
                txtMain.Rtf = RTF
                Exit Sub
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
        txtMain.Text = RTF
    End Sub

    Public Sub AppendRTF(ByVal RTF As String)
        ' An empty selection at the end makes the assignment below insert the text at the end
        ' instead of replacing anything.
        txtMain.Select(txtMain.TextLength, 0)
        If IsRTF(RTF) Then txtMain.SelectedRtf = RTF Else txtMain.SelectedText = RTF
    End Sub

    ''' <summary>The text is added without bold, italic, underline or strike.</summary>
    Public Sub AppendPlainText(ByVal Text As String)
        Dim Start As Integer = txtMain.TextLength
        txtMain.Select(Start, 0)
        txtMain.SelectedText = Text
        ' Selects only the inserted text, so the style change touches nothing before it.
        txtMain.Select(Start, txtMain.TextLength - Start)
        Dim f As Font = txtMain.SelectionFont
        ' When the added text mixes fonts, SelectionFont is Nothing and the style is left as it
        ' is; otherwise only the style is dropped, and the name and size stay.
        If f IsNot Nothing AndAlso f.Style <> FontStyle.Regular Then txtMain.SelectionFont = New Font(f, FontStyle.Regular)
        ' Leaves the caret at the end with nothing selected.
        txtMain.Select(txtMain.TextLength, 0)
    End Sub

    ''' <summary>
    ''' Replaces FindText at Start (0-based, case ignored); nothing changes when the text there
    ''' differs.
    ''' </summary>
    Public Sub ReplaceAt(ByVal Start As Integer, ByVal FindText As String, ByVal ReplaceWith As String)
        ' Positions out of range are ignored. With TextLength 10, Start 8 and a three-character
        ' FindText, 8 + 3 = 11 > 10, so nothing is selected or logged.
        If Start < 0 OrElse Start + FindText.Length > txtMain.TextLength Then Exit Sub
        txtMain.Select(Start, FindText.Length)
        ' String.Compare with True ignores case, so "Cat" at Start matches a FindText of "cat".
        If String.Compare(txtMain.SelectedText, FindText, True) = 0 Then
            txtMain.SelectedText = ReplaceWith
        Else
            cLog.AddAction("'" & FindText & "' not found at " & Start, System.Reflection.MethodBase.GetCurrentMethod)
        End If
    End Sub

    Public ReadOnly Property GetPlain As String
        Get
            Return txtMain.Text
        End Get
    End Property

    ''' <summary>
    ''' Under Mono the RTF is written here from the control's characters and their fonts, since
    ''' Mono's own RTF writer corrupts them.
    ''' </summary>
    Public ReadOnly Property GetRTF(Optional ByVal Box As RichTextBox = Nothing) As String
        Get
            Box = If(Box, txtMain)
            ' Mono.Runtime is a type that only the Mono runtime has, so outside Mono the control's
            ' own RTF is returned.
            If Type.GetType("Mono.Runtime") Is Nothing Then Return Box.Rtf
            ' The box's font becomes font f0, and its size is used for any leading paragraph that
            ' has no runs.
            Return DocToRTF(BoxToDoc(Box), Box.Font.Name, Box.Font.Size)
        End Get
    End Property

    Public Sub SetFont(ByVal Box As RichTextBox, ByVal FontName As String)
        ' A size of 0 tells ChangeFont to keep each character's own size.
        ChangeFont(Box, FontName, 0)
    End Sub

    Public Sub SetFontSize(ByVal Box As RichTextBox, ByVal FontSize As Integer)
        ' A FontName of Nothing keeps each character's own font name.
        ChangeFont(Box, Nothing, FontSize)
    End Sub

    ''' <summary>
    ''' Gives the selection a new font name or size; each character keeps its style and the other
    ''' half of its font, also where the selection mixes fonts.
    ''' </summary>
    Private Sub ChangeFont(ByVal Box As RichTextBox, ByVal FontName As String, ByVal FontSize As Single)
        ' SelectionFont is Nothing when the selection spans more than one font; in that case each
        ' character is changed on its own below.
        Dim f As Font = Box.SelectionFont
        If f IsNot Nothing Then
            Box.SelectionFont = New Font(If(FontName, f.Name), If(FontSize > 0, FontSize, f.Size), f.Style)
            Exit Sub
        End If
        Dim Start As Integer = Box.SelectionStart, Length As Integer = Box.SelectionLength
        For i As Integer = Start To Start + Length - 1
            ' Works one character at a time, so each character keeps its style and whichever half
            ' of its font is not being changed.
            Box.Select(i, 1)
            f = Box.SelectionFont
            If f IsNot Nothing Then Box.SelectionFont = New Font(If(FontName, f.Name), If(FontSize > 0, FontSize, f.Size), f.Style)
        Next
        ' Restores the user's selection, which the loop moved.
        Box.Select(Start, Length)
    End Sub

#End Region

#Region "Conversions"

    Public Function RTFToMarkup(ByVal RTF As String) As String
        Dim d As Doc = Parse(RTF)
        Dim sb As New StringBuilder
        For Each p As Para In d.Paras
            ' The text passes through unchanged; only changes of format become tags.
            Dim Line As String = WriteRuns(d, p, MarkupOpen, MarkupClose, Function(s) s)
            ' Only centred and right-aligned paragraphs get a tag, and an empty paragraph gets
            ' none. Left and justified paragraphs are written untagged. For example, a centred
            ' bold "Hi" gives "[c][b]Hi[/b][/c]".
            If Line <> "" AndAlso (p.Align = "c"c OrElse p.Align = "r"c) Then Line = "[" & p.Align & "]" & Line & "[/" & p.Align & "]"
            sb.Append(Line)
            ' RTF that ends in \par gives text that ends in CRLF, because Parse then adds one last
            ' empty paragraph that is not ended.
            If p.Ended Then sb.Append(vbCrLf)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' RTF in the editor's font (settings EditorFontName, EditorFontSize); empty markup gives "".
    ''' </summary>
    Public Function MarkupToRTF(ByVal Markup As String) As String
        If Markup = "" Then Return ""
        Dim FontName As String = cSettings.sGet("EditorFontName", "Segoe UI")
        Dim FontSize As Single = cSettings.sGet("EditorFontSize", 10.0F)
        Dim d As New Doc
        ' Yellow takes colour table index 1, so the 1 that [h] puts in f(4) is written as
        ' \highlight1, which is yellow.
        d.Colours.Add(Color.Yellow)
        ' f holds bold, italic, underline, strike, highlight and text colour; the last one stays 0
        ' here. Both f and Align are declared outside the line loop, so formats and alignment
        ' carry into the next line: "[b]a", CRLF, "b[/b]" makes both lines bold.
        Dim f(5) As Integer, Align As Char = "l"c
        ' CRLF, CR and LF each end a line. "a", CRLF, "b" gives two lines, and a closing CRLF
        ' gives an empty last line.
        Dim Lines() As String = Split(Replace(Replace(Markup, vbCrLf, vbLf), vbCr, vbLf), vbLf)
        For li As Integer = 0 To Lines.Length - 1
            ' Every line but the last ends with a paragraph mark.
            Dim p As New Para With {.Ended = li < Lines.Length - 1}
            Dim HasText As Boolean = False, Pos As Integer = 0, Line As String = Lines(li)
            ' The paragraph takes the alignment in force where its text begins.
            Dim AddUpTo = Sub(EndPos As Integer)
                              If EndPos <= Pos Then Exit Sub
                              If Not HasText Then p.Align = Align
                              HasText = True
                              AddText(p, Line.Substring(Pos, EndPos - Pos), f, FontName, FontSize)
                          End Sub
            ' The text before each tag is added to the paragraph before the tag changes the
            ' format.
            For Each m As Match In MarkupTag.Matches(Line)
                AddUpTo(m.Index)
                Pos = m.Index + m.Length
                ' Group 2 is the tag letter; it is lowered because the pattern ignores case.
                Dim Tag As Char = Char.ToLower(m.Groups(2).Value(0))
                Dim k As Integer = "biush".IndexOf(Tag)
                If k >= 0 Then
                    ' f is copied first because AddText keeps this array in the run it makes;
                    ' changing f in place would change runs already added.
                    f = CType(f.Clone, Integer())
                    ' Group 1 is "/" for a closing tag, which turns the format off.
                    f(k) = If(m.Groups(1).Value = "/", 0, 1)
                Else
                    ' A closing alignment tag returns to left, whichever letter it names.
                    Align = If(m.Groups(1).Value = "/", "l"c, Tag)
                End If
            Next
            AddUpTo(Line.Length)
            ' A line with no text takes the alignment in force at its end.
            If Not HasText Then p.Align = Align
            d.Paras.Add(p)
        Next
        Return DocToRTF(d, FontName, FontSize)
    End Function

    ''' <summary>
    ''' HTML for the text with bold, italic, underline, strike, highlight and alignment. With
    ''' Paragraphs each paragraph is a &lt;p&gt; (for the exported documents); without, paragraphs are
    ''' ended by &lt;br /&gt; (for text inside a report). Problems are listed in cErrors.
    ''' </summary>
    Public Function RtfToHTML(ByVal RTF As String, ByVal Paragraphs As Boolean) As String
        Dim d As Doc = Parse(RTF)
        Dim sb As New StringBuilder
        For Each p As Para In d.Paras
            ' Skips the empty paragraph that Parse adds after the last paragraph mark, but keeps
            ' an empty paragraph that is ended.
            If Not p.Ended AndAlso p.Runs.Count = 0 Then Continue For
            Dim Body As String = WriteRuns(d, p, HtmlOpen, HtmlClose, AddressOf HtmlText)
            ' Justified alignment is written only here; the markup has no tag for it.
            Dim Align As String = If(p.Align = "c"c, " align='center'", If(p.Align = "r"c, " align='right'", If(p.Align = "j"c, " align='justify'", "")))
            If Paragraphs Then
                ' An empty paragraph gets a non-breaking space so that it still takes up a line.
                sb.Append("<p" & Align & ">" & If(Body = "", "&nbsp;", Body) & "</p>")
            ElseIf Align <> "" Then
                ' A div is itself a block, so no <br /> follows it.
                sb.Append("<div" & Align & ">" & Body & "</div>")
            Else
                sb.Append(Body & If(p.Ended, "<br />", ""))
            End If
            sb.Append(vbCrLf)
        Next
        Return sb.ToString
    End Function

    ''' <summary>Plain text, paragraphs joined by CRLF; text that is not RTF comes back as it is.</summary>
    Public Function RtfToTxt(ByVal RTF As String) As String
        If Not IsRTF(RTF) Then Return RTF
        Dim d As Doc = Parse(RTF)
        Dim Lines As New List(Of String)
        For Each p As Para In d.Paras
            ' For example, "{\rtf1 a\par b}" gives "a", CRLF, "b". The unended empty paragraph
            ' after a final \par is dropped, so no trailing CRLF appears.
            If p.Ended OrElse p.Runs.Count > 0 Then Lines.Add(String.Concat(p.Runs.Select(Function(r) r.Text.ToString)))
        Next
        Return String.Join(vbCrLf, Lines)
    End Function

    ''' <summary>Gives every font in the font table the name FontName; True if that changed RTF.</summary>
    Public Function ReplaceRTFFontName(ByRef RTF As String, ByVal FontName As String) As Boolean
        Dim Spans As New List(Of Integer()) ' start and end of each font name
        ' Depth counts the open groups. TableDepth is the depth where \fonttbl appeared, 0 until
        ' then. SkipDepth marks a \* group that is being passed over.
        Dim t As Token, Pos As Integer = 0, Depth As Integer = 0, TableDepth As Integer = 0, SkipDepth As Integer = 0
        Dim NameStart As Integer = -2 ' -2: no font entry open; -1: entry open, name not begun
        While NextToken(RTF, Pos, t)
            Select Case t.Kind
                Case TokKind.GroupStart
                    Depth += 1
                Case TokKind.GroupEnd
                    Depth -= 1
                    ' Leaving the group that began the skip ends the skip.
                    If Depth < SkipDepth Then SkipDepth = 0
                    ' Leaving the font table group ends the scan; later \f words are formatting,
                    ' not table entries.
                    If Depth < TableDepth Then Exit While
                Case Else
                    If t.Kind = TokKind.Word AndAlso t.Name = "fonttbl" Then TableDepth = Depth
                    ' Nothing is recorded outside the font table or inside a skipped group.
                    If TableDepth = 0 OrElse SkipDepth > 0 Then Continue While
                    If t.Kind = TokKind.Word AndAlso t.Name = "*" Then
                        ' A \* group inside the table is passed over, so its text is not taken as
                        ' a font name.
                        SkipDepth = Depth
                    ElseIf t.Kind = TokKind.Word AndAlso t.Name = "f" Then
                        ' Each \f word opens a font entry. Words that follow it, such as \fnil,
                        ' have other names and are passed by.
                        NameStart = -1
                    ElseIf NameStart > -2 AndAlso (t.Kind = TokKind.Text OrElse t.Name = "'") Then
                        If NameStart = -1 Then NameStart = t.Start
                        If t.Ch = ";"c Then
                            Spans.Add({NameStart, t.Start})
                            NameStart = -2
                        End If
                    End If
            End Select
        End While
        Dim Changed As Boolean = False
        ' Spans are replaced from last to first so that the offsets of the earlier spans stay
        ' valid.
        For i As Integer = Spans.Count - 1 To 0 Step -1
            Dim s() As Integer = Spans(i)
            ' A name that already equals FontName, apart from surrounding spaces, is left alone.
            If RTF.Substring(s(0), s(1) - s(0)).Trim <> FontName Then
                RTF = RTF.Substring(0, s(0)) & FontName & RTF.Substring(s(1))
                Changed = True
            End If
        Next
        Return Changed
    End Function

    ''' <summary>Sets every \fs in the RTF to FontSize points; True if that changed RTF.</summary>
    Public Function ReplaceRTFFontSize(ByRef RTF As String, ByVal FontSize As Single) As Boolean
        ' \fs counts half points, so 10.5 gives 21.
        Dim Half As Integer = CInt(FontSize * 2)
        Dim sb As New StringBuilder, t As Token, Pos As Integer = 0, Copied As Integer = 0, Changed As Boolean = False
        While NextToken(RTF, Pos, t)
            ' Only \fs words with another value are rewritten. A bare \fs has Param 0 and so
            ' counts as different.
            If t.Kind = TokKind.Word AndAlso t.Name = "fs" AndAlso t.Param <> Half Then
                sb.Append(RTF, Copied, t.Start - Copied).Append("\fs" & Half)
                ' The token's length includes the space that ends the word. That space is kept so
                ' the text after it is not read as part of the number.
                If RTF(t.Start + t.Length - 1) = " "c Then sb.Append(" ")
                Copied = t.Start + t.Length
                Changed = True
            End If
        End While
        ' sb holds the RTF only up to the last change, so the rest is added here; with no change,
        ' RTF is left untouched.
        If Changed Then RTF = sb.Append(RTF, Copied, RTF.Length - Copied).ToString
        Return Changed
    End Function

#End Region

#Region "Document model"

    ' Character format: bold, italic, underline, strike (0/1) and highlight (colour table index);
    ' what goes to the writer also has the text colour (colour table index).
    Private Shared ReadOnly MarkupOpen() As String = {"[b]", "[i]", "[u]", "[s]", "[h]"}
    ''' <summary>
    ''' Index k in each tag array is the same format as F(k).
    ''' </summary>
    Private Shared ReadOnly MarkupClose() As String = {"[/b]", "[/i]", "[/u]", "[/s]", "[/h]"}
    ''' <summary>
    ''' The highlight tag gets its colour through String.Format's {0}; the other tags have no
    ''' placeholder and pass through unchanged.
    ''' </summary>
    Private Shared ReadOnly HtmlOpen() As String = {"<b>", "<i>", "<u>", "<s>", "<span style='background-color:{0}'>"}
    Private Shared ReadOnly HtmlClose() As String = {"</b>", "</i>", "</u>", "</s>", "</span>"}
    ''' <summary>
    ''' Group 1 is the optional slash and group 2 the letter. The letters l, c and r set alignment;
    ''' the rest set formats.
    ''' </summary>
    Private Shared ReadOnly MarkupTag As New Regex("\[(/?)([biushlcr])\]", RegexOptions.IgnoreCase)

    ''' <summary>
    ''' Text with one format, font and size; AddText keeps growing the last run while these stay the
    ''' same.
    ''' </summary>
    Private Class Run
        Public Text As New StringBuilder
        ''' <summary>
        ''' F has six entries in runs from MarkupToRTF and BoxToDoc, and five in runs from Parse.
        ''' WriteRuns reads only the first five, while DocToRTF also reads the sixth.
        ''' </summary>
        Public F() As Integer
        Public FontName As String
        Public FontSize As Single
    End Class

    Private Class Para
        Public Runs As New List(Of Run)
        Public Align As Char = "l"c
        Public Ended As Boolean ' closed by a paragraph mark
    End Class

    Private Class Doc
        Public Paras As New List(Of Para)
        Public Colours As New List(Of Color) From {Color.Empty} ' the colour table; 0 is "auto"
    End Class

    Private Shared Sub AddText(ByVal p As Para, ByVal Text As String, ByVal F() As Integer, ByVal FontName As String, ByVal FontSize As Single)
        ' Merges text into the last run when format, font and size match: adding "a" and then "b"
        ' with the same format gives one run "ab".
        Dim r As Run = p.Runs.LastOrDefault
        ' SequenceEqual compares the format values, not the array references.
        If r Is Nothing OrElse Not r.F.SequenceEqual(F) OrElse r.FontName <> FontName OrElse r.FontSize <> FontSize Then
            r = New Run With {.F = F, .FontName = FontName, .FontSize = FontSize}
            p.Runs.Add(r)
        End If
        r.Text.Append(Text)
    End Sub

    ''' <summary>The runs of a paragraph, with the format tags properly nested and all closed at its end.</summary>
    Private Shared Function WriteRuns(ByVal d As Doc, ByVal p As Para, ByVal OpenTags() As String, ByVal CloseTags() As String, ByVal Escape As Func(Of String, String)) As String
        ' Opened lists the open format indices in the order they were opened; Cur holds the value
        ' each open format has.
        Dim sb As New StringBuilder, Opened As New List(Of Integer), Cur(4) As Integer
        For Each r As Run In p.Runs
            Dim Keep As Integer = 0
            ' Keep counts the open formats, starting from the oldest, that this run still has with
            ' the same value. Every format opened above them must close first so the tags stay
            ' nested.
            Do While Keep < Opened.Count AndAlso r.F(Opened(Keep)) = Cur(Opened(Keep))
                Keep += 1
            Loop
            ' For example, runs bold "a", bold italic "b" and italic "c" give
            ' "[b]a[i]b[/i][/b][i]c[/i]", because italic was opened after bold and must close
            ' before it.
            For k As Integer = Opened.Count - 1 To Keep Step -1
                sb.Append(CloseTags(Opened(k)))
                Cur(Opened(k)) = 0
                Opened.RemoveAt(k)
            Next
            For k As Integer = 0 To 4
                If r.F(k) <> 0 AndAlso Cur(k) <> r.F(k) Then
                    ' A highlight index past the colour table falls back to yellow.
                    ' ColorTranslator.ToHtml gets the colour without alpha, for example "#FFFF00".
                    ' For the other formats the colour is unused.
                    Dim c As Color = If(r.F(k) < d.Colours.Count, d.Colours(r.F(k)), Color.Yellow)
                    sb.Append(String.Format(OpenTags(k), ColorTranslator.ToHtml(Color.FromArgb(c.R, c.G, c.B))))
                    Cur(k) = r.F(k)
                    Opened.Add(k)
                End If
            Next
            sb.Append(Escape(r.Text.ToString))
        Next
        ' Every tag still open closes at the end of the paragraph, so each paragraph's output
        ' stands alone.
        For k As Integer = Opened.Count - 1 To 0 Step -1
            sb.Append(CloseTags(Opened(k)))
        Next
        Return sb.ToString
    End Function

    Private Shared Function HtmlText(ByVal Text As String) As String
        Dim sb As New StringBuilder
        For i As Integer = 0 To Text.Length - 1
            Dim c As Char = Text(i)
            Select Case c
                ' Only &, < and > become entities; other ASCII characters pass through.
                Case "&"c : sb.Append("&amp;")
                Case "<"c : sb.Append("&lt;")
                Case ">"c : sb.Append("&gt;")
                Case Else
                    ' Characters from 128 on become numeric references; for example, "é" gives
                    ' "&#233;".
                    If AscW(c) < 128 Then
                        sb.Append(c)
                    ElseIf Char.IsSurrogatePair(Text, i) Then
                        ' A surrogate pair is written as one code point: U+1F600 gives
                        ' "&#128512;", and i then skips the low surrogate.
                        sb.Append("&#" & Char.ConvertToUtf32(Text, i) & ";")
                        i += 1
                    Else
                        sb.Append("&#" & AscW(c) & ";")
                    End If
            End Select
        Next
        Return sb.ToString
    End Function

    ''' <summary>The text and formatting of a RichTextBox, read character by character.</summary>
    Private Function BoxToDoc(ByVal Box As RichTextBox) As Doc
        ' p collects the current paragraph, and s is read one character at a time through the
        ' selection.
        Dim d As New Doc, p As New Para, s As String = Box.Text
        ' Saves the user's selection, which is restored at the end because each character is
        ' selected in turn.
        Dim SelStart As Integer = Box.SelectionStart, SelLength As Integer = Box.SelectionLength
        For i As Integer = 0 To s.Length - 1
            If s(i) = vbCr OrElse s(i) = vbLf Then
                ' CRLF counts as a single paragraph end.
                If s(i) = vbCr AndAlso i + 1 < s.Length AndAlso s(i + 1) = vbLf Then i += 1
                p.Ended = True
                d.Paras.Add(p)
                p = New Para
                Continue For
            End If
            Box.Select(i, 1)
            ' The paragraph takes the alignment of its first character. HorizontalAlignment Left,
            ' Right and Center are 0, 1 and 2, which index "lrc".
            If p.Runs.Count = 0 Then p.Align = "lrc"(Box.SelectionAlignment)
            Dim f As Font = If(Box.SelectionFont, Box.Font), Back As Color = Box.SelectionBackColor
            ' A background equal to the box's own is no highlight; any other background becomes a
            ' colour table index.
            Dim h As Integer = If(Back.ToArgb = Box.BackColor.ToArgb, 0, ColourIndex(d, Back))
            Dim Style() As Integer = {If(f.Bold, 1, 0), If(f.Italic, 1, 0), If(f.Underline, 1, 0), If(f.Strikeout, 1, 0)}
            ' Mono gives the text's last character the font of the one before it, where the RTF that
            ' Mono writes of that character has its own style.
            If i = s.Length - 1 Then
                ' Parse always returns at least one paragraph, so Paras(0) exists. This call also
                ' clears cErrors.
                Dim r As Run = Parse(Box.SelectedRtf).Paras(0).Runs.LastOrDefault
                If r IsNot Nothing Then Style = r.F.Take(4).ToArray
            End If
            ' F gets six values: the four styles, the highlight index and the text colour index.
            AddText(p, s(i), Style.Concat({h, ColourIndex(d, Box.SelectionColor)}).ToArray, f.Name, f.Size)
        Next
        ' The last paragraph is not ended, which matches text with no final line break.
        d.Paras.Add(p)
        Box.Select(SelStart, SelLength)
        Return d
    End Function

    ''' <summary>The colour's place in the colour table, added if new; 0 for no colour or a system colour.</summary>
    Private Shared Function ColourIndex(ByVal d As Doc, ByVal Colour As Color) As Integer
        ' Index 0 is the auto colour, so empty and system colours map to it.
        If Colour.IsEmpty OrElse Colour.IsSystemColor Then Return 0
        Dim i As Integer = d.Colours.FindIndex(Function(c) c.ToArgb = Colour.ToArgb)
        ' Colours are matched by ARGB value from index 1 on. For example, the first red added gets
        ' 1, and later reds reuse it.
        If i > 0 Then Return i
        d.Colours.Add(Colour)
        Return d.Colours.Count - 1
    End Function

    Private Shared Function DocToRTF(ByVal d As Doc, ByVal FontName As String, ByVal FontSize As Single) As String
        ' FontName is f0, the default font; each run's font follows in order of first use.
        Dim Fonts As New List(Of String) From {FontName}
        For Each p As Para In d.Paras
            For Each r As Run In p.Runs
                If Not Fonts.Contains(r.FontName) Then Fonts.Add(r.FontName)
            Next
        Next
        Dim sb As New StringBuilder("{\rtf1\ansi\ansicpg1252\deff0{\fonttbl")
        For i As Integer = 0 To Fonts.Count - 1
            sb.Append("{\f" & i & "\fnil " & Fonts(i) & ";}")
        Next
        ' The empty entry after \colortbl is index 0, the auto colour, so Colours from index 1 on
        ' keep their indices in the RTF.
        sb.Append("}{\colortbl ;")
        For Each c As Color In d.Colours.Skip(1)
            sb.Append("\red" & c.R & "\green" & c.G & "\blue" & c.B & ";")
        Next
        sb.Append("}" & vbCrLf & "\viewkind4\uc1")
        Dim Size As Single = FontSize
        For Each p As Para In d.Paras
            ' A paragraph without runs keeps the size of the paragraph before it, or FontSize if
            ' it is the first.
            If p.Runs.Count > 0 Then Size = p.Runs(0).FontSize
            ' \pard resets the paragraph format, and \q plus the letter gives \qc, \qr or \qj. The
            ' size is in half points, so 10 gives \fs20.
            sb.Append("\pard" & If(p.Align = "l"c, "", "\q" & p.Align) & "\f0\fs" & CInt(Size * 2) & " ")
            For Each r As Run In p.Runs
                ' Each run is in its own group, so its font and formats end with the group and
                ' need no words to turn them off.
                sb.Append("{\f" & Fonts.IndexOf(r.FontName) & "\fs" & CInt(r.FontSize * 2))
                For k As Integer = 0 To 3
                    If r.F(k) <> 0 Then sb.Append({"\b", "\i", "\ul", "\strike"}(k))
                Next
                If r.F(4) <> 0 Then sb.Append("\highlight" & r.F(4))
                If r.F(5) <> 0 Then sb.Append("\cf" & r.F(5))
                sb.Append(" " & RTFText(r.Text.ToString) & "}")
            Next
            ' Only ended paragraphs get \par; the last paragraph usually has none.
            If p.Ended Then sb.Append("\par" & vbCrLf)
        Next
        Return sb.Append("}").ToString
    End Function

    ''' <summary>
    ''' A character of code page 1252 above 127 is written as \'xx, any other as \uN?: Mono's reader
    ''' puts a group's formatting in the wrong place next to a \uN among its first characters.
    ''' </summary>
    Public Shared Function RTFText(ByVal Text As String) As String
        Dim sb As New StringBuilder, Ansi As Encoding = Encoding.GetEncoding(1252)
        For Each c As Char In Text
            Select Case c
                ' Backslash and braces are RTF syntax, so they are escaped.
                Case "\"c, "{"c, "}"c : sb.Append("\" & c)
                Case vbTab : sb.Append("\tab ")
                Case Else
                    If AscW(c) < 128 Then
                        sb.Append(c)
                        Continue For
                    End If
                    ' A character is written as a byte only if code page 1252 maps that byte back
                    ' to the same character; for example, "é" gives \'e9. Such bytes are always 80
                    ' hex or above, so Hex gives two digits.
                    Dim b() As Byte = Ansi.GetBytes(c)
                    If Ansi.GetString(b) = c Then
                        sb.Append("\'" & Hex(b(0)).ToLower)
                    Else
                        sb.Append("\u" & CShort(AscW(c) - If(AscW(c) > 32767, 65536, 0)) & "?")
                    End If
            End Select
        Next
        Return sb.ToString
    End Function

#End Region

#Region "RTF reader"

    Private Enum TokKind
        GroupStart
        GroupEnd
        Word ' control word (Name "par", "b"...) or control symbol (Name "'", "\", "~"...)
        Text ' one character
    End Enum

    Private Structure Token
        Public Kind As TokKind
        Public Name As String
        Public HasParam As Boolean
        Public Param As Integer
        Public Ch As Char
        Public Start As Integer
        Public Length As Integer ' including the space that ends a control word
    End Structure

    Public Shared Function IsRTF(ByVal Text As String) As Boolean
        ' Whitespace is allowed before "{\rtf".
        Return Text IsNot Nothing AndAlso Text.TrimStart.StartsWith("{\rtf")
    End Function

    Private Shared Function NextToken(ByVal RTF As String, ByRef Pos As Integer, ByRef t As Token) As Boolean
        ' Raw line breaks carry no meaning in RTF, so they are skipped between tokens.
        Do While Pos < RTF.Length AndAlso (RTF(Pos) = vbCr OrElse RTF(Pos) = vbLf)
            Pos += 1
        Loop
        If Pos >= RTF.Length Then Return False
        t = New Token With {.Start = Pos, .Ch = RTF(Pos), .Kind = TokKind.Text}
        Pos += 1
        If t.Ch = "{"c Then
            t.Kind = TokKind.GroupStart
        ElseIf t.Ch = "}"c Then
            t.Kind = TokKind.GroupEnd
        ElseIf t.Ch = "\"c AndAlso Pos < RTF.Length Then
            t.Kind = TokKind.Word
            Dim n As Integer = Pos
            ' A control word is a run of ASCII letters; for example, "\fs24 " gives Name fs, Param
            ' 24 and Length 6.
            Do While n < RTF.Length AndAlso ((RTF(n) >= "a"c AndAlso RTF(n) <= "z"c) OrElse (RTF(n) >= "A"c AndAlso RTF(n) <= "Z"c))
                n += 1
            Loop
            If n > Pos Then
                t.Name = RTF.Substring(Pos, n - Pos)
                Pos = n
                ' An optional signed number follows the letters. A lone "-" fails TryParse, which
                ' leaves HasParam False and Param 0.
                If Pos < RTF.Length AndAlso (RTF(Pos) = "-"c OrElse Char.IsDigit(RTF(Pos))) Then
                    n = Pos + 1
                    Do While n < RTF.Length AndAlso Char.IsDigit(RTF(n))
                        n += 1
                    Loop
                    t.HasParam = Integer.TryParse(RTF.Substring(Pos, n - Pos), t.Param)
                    Pos = n
                End If
                ' One space ends a control word and belongs to it.
                If Pos < RTF.Length AndAlso RTF(Pos) = " "c Then Pos += 1
            Else
                t.Name = RTF(Pos)
                Pos += 1
                ' A backslash before a line break is a paragraph mark.
                If t.Name = vbCr OrElse t.Name = vbLf Then t.Name = "par"
                If t.Name = "'" AndAlso Pos + 2 <= RTF.Length Then
                    ' \'xx reads two hex digits as a byte. Invalid digits leave HasParam False but
                    ' still skip two characters.
                    t.HasParam = Integer.TryParse(RTF.Substring(Pos, 2), Globalization.NumberStyles.HexNumber, Nothing, t.Param)
                    Pos += 2
                End If
            End If
        End If
        t.Length = Pos - t.Start
        Return True
    End Function

    ' Destinations whose text is not part of the document.
    Private Shared ReadOnly SkippedGroups As New HashSet(Of String) From {
        "fonttbl", "colortbl", "stylesheet", "info", "pict", "header", "headerl", "headerr", "headerf",
        "footer", "footerl", "footerr", "footerf", "footnote", "fldinst", "listtable", "listoverridetable",
        "rsidtbl", "generator", "xmlnstbl", "themedata", "colorschememapping", "datastore", "latentstyles",
        "pntext", "pntxta", "pntxtb", "listtext", "object", "shp", "nonshppict", "revtbl", "filetbl",
        "pgdsctbl", "annotation", "atnid", "atnauthor", "template", "bkmkstart", "bkmkend", "*"}

    ''' <summary>
    ''' The formatting in force inside a group. Parse pushes a copy at each "{" and pops it at "}",
    ''' so any format set in a group ends with that group.
    ''' </summary>
    Private Class State
        Public F(4) As Integer
        Public Align As Char = "l"c
        Public Skip As Boolean
        Public Dest As String = "" ' the skipped destination the group is in
        Public Uc As Integer = 1
        Public Function Copy() As State
            Dim s As State = CType(MemberwiseClone(), State)
            ' MemberwiseClone shares the F array, so F is copied; otherwise a group's changes
            ' would leak into the outer state.
            s.F = CType(F.Clone, Integer())
            Return s
        End Function
    End Class

    ''' <summary>
    ''' Reads RTF into paragraphs of formatted runs; text that is not RTF gives one paragraph a
    ''' line. Problems go to cErrors.
    ''' </summary>
    Private Function Parse(ByVal RTF As String) As Doc
        cErrors.Clear()
        Dim d As New Doc, p As New Para
        If Not IsRTF(RTF) Then
            ' Empty text gives no error, only one empty paragraph.
            If RTF <> "" Then cErrors.Add("The text is not RTF; it was taken as plain text.")
            Dim Lines() As String = Split(Replace(Replace(RTF, vbCrLf, vbLf), vbCr, vbLf), vbLf)
            For i As Integer = 0 To Lines.Length - 1
                p = New Para With {.Ended = i < Lines.Length - 1}
                ' Plain lines get no format, the font name "" and the size 12.
                If Lines(i) <> "" Then AddText(p, Lines(i), New Integer(4) {}, "", 12)
                d.Paras.Add(p)
            Next
            Return d
        End If
        Dim Stack As New Stack(Of State), Cur As New State
        ' The code page is 1252 until \ansicpg sets another. Bytes collects consecutive \'xx
        ' bytes.
        Dim Enc As Encoding = Encoding.GetEncoding(1252), Bytes As New List(Of Byte)
        Dim UcSkip As Integer = 0, Pos As Integer = 0, t As Token, rgb(2) As Integer
        Dim Add = Sub(s As String)
                      ' F is cloned because Cur.F changes with later control words, while AddText
                      ' keeps the array it is given.
                      If Not Cur.Skip Then AddText(p, s, CType(Cur.F.Clone, Integer()), "", 0)
                  End Sub
        While NextToken(RTF, Pos, t)
            If UcSkip > 0 AndAlso (t.Kind = TokKind.Text OrElse (t.Kind = TokKind.Word AndAlso t.Name = "'")) Then
                UcSkip -= 1
                Continue While
            End If
            UcSkip = 0
            ' Consecutive bytes are decoded together, so a character spread over two bytes of a
            ' multi-byte code page comes out whole.
            If Bytes.Count > 0 AndAlso Not (t.Kind = TokKind.Word AndAlso t.Name = "'") Then
                Add(Enc.GetString(Bytes.ToArray))
                Bytes.Clear()
            End If
            Select Case t.Kind
                Case TokKind.GroupStart
                    Stack.Push(Cur.Copy)
                Case TokKind.GroupEnd
                    If Stack.Count = 0 Then
                        ' An extra closing brace is reported, and the state stays as it is.
                        cErrors.Add("A closing brace at " & t.Start & " has no opening brace.")
                    Else
                        Cur = Stack.Pop
                    End If
                Case TokKind.Text
                    Add(t.Ch)
                    ' Colour table entries are built even though the group is skipped: "{\colortbl
                    ' ;\red255\green255\blue0;}" gives colour 0 black and colour 1 yellow.
                    If Cur.Dest = "colortbl" AndAlso t.Ch = ";"c Then
                        d.Colours.Add(Color.FromArgb(rgb(0), rgb(1), rgb(2)))
                        rgb = New Integer(2) {}
                    End If
                Case TokKind.Word
                    ' \b and \b1 turn a format on; \b0 turns it off.
                    Dim On1 As Integer = If(t.HasParam AndAlso t.Param = 0, 0, 1)
                    Select Case t.Name
                        ' The paragraph takes the alignment in force at its mark. \line, \sect and
                        ' \page also end a paragraph here.
                        Case "par", "line", "sect", "page"
                            If Not Cur.Skip Then
                                p.Align = Cur.Align
                                p.Ended = True
                                d.Paras.Add(p)
                                p = New Para
                            End If
                        ' \pard resets only the alignment; the character format stays.
                        Case "pard" : Cur.Align = "l"c
                        ' The second letter of the word: l, c, r or j.
                        Case "ql", "qc", "qr", "qj" : Cur.Align = t.Name(1)
                        Case "plain" : Cur.F = New Integer(4) {}
                        Case "b" : Cur.F(0) = On1
                        Case "i" : Cur.F(1) = On1
                        Case "strike", "striked" : Cur.F(3) = On1
                        Case "ulnone" : Cur.F(2) = 0
                        Case "highlight" : Cur.F(4) = t.Param
                        ' The first letter gives the index: red 0, green 1, blue 2.
                        Case "red", "green", "blue" : rgb("rgb".IndexOf(t.Name(0))) = t.Param
                        Case "uc" : Cur.Uc = t.Param
                        Case "u"
                            ' A negative parameter wraps back: -1279 And &HFFFF is 64257, which is
                            ' U+FB01.
                            Add(ChrW(t.Param And &HFFFF))
                            UcSkip = Cur.Uc
                        Case "'" : If t.HasParam Then Bytes.Add(CByte(t.Param And &HFF))
                        Case "ansicpg"
                            Try
                                Enc = Encoding.GetEncoding(t.Param)
                            Catch ex As Exception
                                cErrors.Add("Code page " & t.Param & " is not available.")
                            End Try
                        Case "tab" : Add(vbTab)
                        Case "emdash" : Add(ChrW(&H2014))
                        Case "endash" : Add(ChrW(&H2013))
                        Case "lquote" : Add(ChrW(&H2018))
                        Case "rquote" : Add(ChrW(&H2019))
                        Case "ldblquote" : Add(ChrW(&H201C))
                        Case "rdblquote" : Add(ChrW(&H201D))
                        Case "bullet" : Add(ChrW(&H2022))
                        Case "~" : Add(ChrW(&HA0))
                        Case "_" : Add("-")
                        Case "\", "{", "}" : Add(t.Name)
                        Case Else
                            If t.Name.StartsWith("ul") AndAlso t.Name <> "ulc" Then Cur.F(2) = On1
                            ' Entering a skipped destination hides text for the rest of the group,
                            ' and Dest names the destination so the colour table can be read.
                            If SkippedGroups.Contains(t.Name) Then
                                Cur.Skip = True
                                Cur.Dest = t.Name
                            End If
                            ' The file's own colour table replaces the default one, so its indices
                            ' start at 0.
                            If t.Name = "colortbl" Then d.Colours.Clear()
                    End Select
            End Select
        End While
        ' Bytes still pending at the end are added too.
        If Bytes.Count > 0 Then Add(Enc.GetString(Bytes.ToArray))
        If Stack.Count > 0 Then cErrors.Add("The RTF ends with " & Stack.Count & " group(s) not closed.")
        ' The final paragraph has no mark, so it is not ended and takes the alignment in force at
        ' the end.
        p.Align = Cur.Align
        d.Paras.Add(p)
        Return d
    End Function

#End Region

End Class
