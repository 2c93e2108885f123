Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' The window a report is shown in, with Print, Save and Close. Where the HTML can't be drawn
''' (the WebBrowser of Mono) the report's text is shown and printed instead.
''' </summary>
Friend Class frmReport
    Inherits Form

    Private cLog As clsLog
    Private mvarHtml As String
    Private mvarFile As String
    Private WithEvents Browser As WebBrowser
    Private txtReport As TextBox
    Private WithEvents PrintDoc As New PrintDocument
    ''' <summary>
    ''' Lines still to print. PrintReport fills the queue and PrintPage drains it; because it
    ''' survives between PrintPage calls, each page starts where the last one stopped.
    ''' </summary>
    Private PrintLines As Queue(Of String)

    Public Sub New(ByVal Log As clsLog, ByVal Title As String, ByVal Html As String, ByVal FileName As String, ByVal ReportWidth As Integer)
        cLog = Log
        mvarHtml = Html
        mvarFile = FileName
        Text = Title
        Size = New Size(ReportWidth + 60, 700)
        StartPosition = FormStartPosition.CenterScreen
        ' The Mono.Runtime type exists only under Mono, so exactly one of Browser and txtReport is
        ' made, and PrintReport tells the two cases apart by that.
        If Type.GetType("Mono.Runtime") Is Nothing Then
            Browser = New WebBrowser With {.Dock = DockStyle.Fill, .DocumentText = Html}
            Controls.Add(Browser)
        Else
            txtReport = New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Text = HtmlToText(Html)}
            Controls.Add(txtReport)
        End If
        ' The bar is added after the Fill control, so docking gives the bar the top edge first and
        ' the report fills what is left instead of lying under the bar.
        Dim Bar As New ToolStrip With {.Dock = DockStyle.Top}
        Bar.Items.Add("Print", Nothing, AddressOf PrintReport)
        Bar.Items.Add("Save as HTML...", Nothing, AddressOf SaveReport)
        Bar.Items.Add("Close", Nothing, Sub() Close())
        Bar.Items.Add(New ToolStripLabel(FileName))
        Controls.Add(Bar)
    End Sub

    ''' <summary>
    ''' The text of a page: rows, paragraphs and breaks become new lines, cells are split by tabs.
    ''' </summary>
    Friend Shared Function HtmlToText(ByVal Html As String) As String
        ' Head, style and script blocks are dropped with their contents first. The \1 makes the
        ' closing tag match the opening name, and Singleline lets the match span lines.
        Dim s As String = Regex.Replace(Html, "<(head|style|script)[^>]*>.*?</\1>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        ' Line breaks in the source are only white space in HTML, so they become one space before
        ' tags set the real breaks; "a\n  b" becomes "a b".
        s = Regex.Replace(s, "\s*[\r\n]+\s*", " ")
        s = Regex.Replace(s, "<(br|/p|/tr|/h\d|hr|/table|/center)[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
        ' "<tr><td>a</td><td>b</td></tr>" becomes "a", tab, "b", tab, CRLF.
        s = Regex.Replace(s, "</td>", vbTab, RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "<[^>]*>", "")
        ' Entities are decoded only after the tags are gone, so "&lt;b&gt;" in the text survives
        ' as "<b>" rather than being stripped as a tag.
        Return Net.WebUtility.HtmlDecode(s).Trim
    End Function

    Private Sub PrintReport(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The browser prints through its own dialog; the rest serves the text box only.
            If Browser IsNot Nothing Then
                Browser.ShowPrintDialog()
                Exit Sub
            End If
            Using Dlg As New PrintDialog With {.Document = PrintDoc, .UseEXDialog = True}
                If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            End Using
            ' The queue is rebuilt on each print, so a second print starts again at the top. Tabs
            ' become four spaces and the lines split on the CRLF that HtmlToText puts in.
            PrintLines = New Queue(Of String)(txtReport.Text.Replace(vbTab, "    ").Split({vbCrLf}, StringSplitOptions.None))
            PrintDoc.DocumentName = Text
            PrintDoc.Print()
        Catch ex As Exception
            cLog.ShowMinorError(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDoc.PrintPage
        ' Laid out in points: Mono places a printer page's text by points, whatever the page unit.
        e.Graphics.PageUnit = GraphicsUnit.Point
        ' MarginBounds is in hundredths of an inch and a point is 1/72 inch, so a margin of 100
        ' becomes 72 points.
        Dim Bounds As New RectangleF(e.MarginBounds.Left * 0.72F, e.MarginBounds.Top * 0.72F, e.MarginBounds.Width * 0.72F, e.MarginBounds.Height * 0.72F)
        Dim y As Single = Bounds.Top
        Dim Fmt As New StringFormat With {.Trimming = StringTrimming.Word}
        Do While PrintLines.Count > 0
            ' An empty line is measured as " " so that it still takes a line's height.
            Dim Line As String = If(PrintLines.Peek = "", " ", PrintLines.Peek)
            Dim h As Single = e.Graphics.MeasureString(Line, Font, CInt(Bounds.Width), Fmt).Height
            ' A line that doesn't fit waits for the next page, unless it is the page's first line.
            ' Otherwise a line taller than the page would never print and pages would repeat
            ' without end.
            If y + h > Bounds.Bottom AndAlso y > Bounds.Top Then Exit Do
            e.Graphics.DrawString(Line, Font, Brushes.Black, New RectangleF(Bounds.Left, y, Bounds.Width, h), Fmt)
            y += h
            PrintLines.Dequeue()
        Loop
        e.HasMorePages = PrintLines.Count > 0
    End Sub

    Private Sub SaveReport(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Using Dlg As New SaveFileDialog With {.Filter = "HTML files|*.html;*.htm", .DefaultExt = "html", .FileName = Path.GetFileName(mvarFile)}
                ' The HTML given to New is saved, not the text shown under Mono.
                If Dlg.ShowDialog(Me) = DialogResult.OK Then File.WriteAllText(Dlg.FileName, mvarHtml)
            End Using
        Catch ex As Exception
            cLog.ShowMinorError(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
