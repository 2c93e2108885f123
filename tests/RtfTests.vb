Imports System.Windows.Forms
Imports Lorbeto
Imports Xunit

' Lorbeto.clsRTF: RTF to the project's markup and back, to HTML and to text, and the RTF that
' txtMain gives back after editing.
Public Class RtfTests

    Private Shared ReadOnly Log As New clsLog
    Private ReadOnly cRTF As New clsRTF(Log, New clsSettings(Log))

    ' Bold, italic, underline and strike (nested and overlapping), a centred paragraph with a
    ' highlight, code-page and Unicode characters, escaped braces, and groups that hold no text.
    Private Const Sample As String = "{\rtf1\ansi\ansicpg1252\deff0{\fonttbl{\f0\fswiss Arial;}}" &
        "{\colortbl ;\red255\green255\blue0;}{\*\generator Test;}\f0\fs24 Plain \b bold \i both\b0  it\i0  " &
        "\ul under\ulnone  \strike gone\strike0  <a&b>.\par\pard\qc Centre \highlight1 hi\highlight0\par" &
        "\pard Caf\'e9 \u8220?q\u8221? \{x\}\par}"
    Private Shared ReadOnly LastLine As String = "Café " & ChrW(&H201C) & "q" & ChrW(&H201D) & " {x}"

    <Fact>
    Public Sub RtfToMarkupAndBack()
        Dim Markup As String = cRTF.RTFToMarkup(Sample)
        Assert.Equal("Plain [b]bold [i]both[/i][/b][i] it[/i] [u]under[/u] [s]gone[/s] <a&b>." & vbCrLf &
                     "[c]Centre [h]hi[/h][/c]" & vbCrLf & LastLine & vbCrLf, Markup)
        Dim RTF As String = cRTF.MarkupToRTF(Markup)
        Assert.Equal(Markup, cRTF.RTFToMarkup(RTF))
        ' The RichTextBox reads the RTF made from markup with the formatting in place.
        Dim Box As New RichTextBox With {.Rtf = RTF}
        Box.Select(Box.Find("both"), 4)
        Assert.True(Box.SelectionFont.Bold And Box.SelectionFont.Italic)
        Box.Select(Box.Find("Centre"), 1)
        Assert.Equal(HorizontalAlignment.Center, Box.SelectionAlignment)
    End Sub

    <Fact>
    Public Sub RtfToHtmlAndText()
        Assert.Equal("<p>Plain <b>bold <i>both</i></b><i> it</i> <u>under</u> <s>gone</s> &lt;a&amp;b&gt;.</p>" & vbCrLf &
                     "<p align='center'>Centre <span style='background-color:#FFFF00'>hi</span></p>" & vbCrLf &
                     "<p>Caf&#233; &#8220;q&#8221; {x}</p>" & vbCrLf, cRTF.RtfToHTML(Sample, True))
        Assert.Equal(0, cRTF.cErrors.Count)
        Assert.EndsWith("<div align='center'>Centre <span style='background-color:#FFFF00'>hi</span></div>" & vbCrLf &
                        "Caf&#233; &#8220;q&#8221; {x}<br />" & vbCrLf, cRTF.RtfToHTML(Sample, False))
        Assert.Equal("Plain bold both it under gone <a&b>." & vbCrLf & "Centre hi" & vbCrLf & LastLine, cRTF.RtfToTxt(Sample))
        Assert.Equal("not rtf", cRTF.RtfToTxt("not rtf"))
        cRTF.RtfToHTML("{\rtf1 open", True)
        Assert.Equal(1, cRTF.cErrors.Count)
    End Sub

    ' Mono's own RTF writer corrupts characters above 127 and braces; GetRTF must not.
    <Fact>
    Public Sub EditedTextComesBackAsRtf()
        cRTF.SetRTF(Sample)
        cRTF.ReplaceAt(0, "plain", "Simple")
        cRTF.AppendPlainText("end")
        Assert.Equal("Simple bold both it under gone <a&b>." & vbCrLf & "Centre hi" & vbCrLf & LastLine & vbCrLf & "end",
                     cRTF.RtfToTxt(cRTF.GetRTF))
    End Sub

    <Fact>
    Public Sub FontNameAndSizeAreReplaced()
        Dim RTF As String = Sample
        Assert.True(cRTF.ReplaceRTFFontName(RTF, "Courier New"))
        Assert.True(cRTF.ReplaceRTFFontSize(RTF, 10.5))
        Assert.Contains("{\f0\fswiss Courier New;}", RTF)
        Assert.Contains("\fs21 Plain", RTF)
        Assert.False(cRTF.ReplaceRTFFontName(RTF, "Courier New") Or cRTF.ReplaceRTFFontSize(RTF, 10.5))
        Assert.Equal(cRTF.RTFToMarkup(Sample), cRTF.RTFToMarkup(RTF))
    End Sub

End Class
