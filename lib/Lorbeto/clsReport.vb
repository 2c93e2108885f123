Imports System.Drawing
Imports System.IO

''' <summary>
''' Builds a report as an HTML page, piece by piece, and shows it in a window from which the user
''' prints it or saves it. Tables take the border and width set before they are opened; the width
''' starts at the ReportWidth setting (pixels).
''' </summary>
Public Class clsReport
    Private cLog As clsLog
    Private cSettings As clsSettings
    Private mvarTitle As String
    Private Body As New System.Text.StringBuilder
    Private mvarBorder As Integer = 0
    Private mvarWidth As String

    Public Sub New(ByVal Log As clsLog, ByVal Settings As clsSettings, ByVal Title As String)
        cLog = Log
        cSettings = Settings
        mvarTitle = Title
        SetTableWidth(CInt(cSettings.sGet("ReportWidth", 790)))
    End Sub

    ''' <summary>
    ''' The attribute that gives a header cell its look, to put among a cell's attributes.
    ''' </summary>
    Public ReadOnly Property Class_Header As String
        Get
            Return "class='header'"
        End Get
    End Property

    Public ReadOnly Property PageBreakCode As String
        Get
            Return "<div style='page-break-after: always'></div>"
        End Get
    End Property

    ''' <summary>
    ''' The width in pixels that the next table gets (the report width where a percentage is set).
    ''' </summary>
    Public ReadOnly Property TableWidth As Integer
        Get
            If mvarWidth.EndsWith("%") Then Return CInt(cSettings.sGet("ReportWidth", 790))
            Return CInt(mvarWidth)
        End Get
    End Property

    ''' <summary>
    ''' The whole page as it stands.
    ''' </summary>
    Public ReadOnly Property ReportContent As String
        Get
            Return "<!DOCTYPE html>" & vbCrLf & "<html><head><meta charset='utf-8'><title>" & Net.WebUtility.HtmlEncode(mvarTitle) & "</title>" & vbCrLf &
                "<style>body { font-family: sans-serif; font-size: 10pt } td { vertical-align: top } " &
                ".header { background-color: #d8d8e8 } .footer { font-size: 8pt; color: gray; text-align: center }</style></head>" & vbCrLf &
                "<body>" & vbCrLf & Body.ToString & "</body></html>" & vbCrLf
        End Get
    End Property

    Public Sub AddTitle()
        Add("<h1 align='center'>" & mvarTitle & "</h1>")
    End Sub

    Public Sub AddCentered(ByVal Text As String)
        Add("<p align='center'>" & Text & "</p>")
    End Sub

    Public Sub AddBR(Optional ByVal Count As Integer = 1)
        For i As Integer = 1 To Count
            Add("<br />")
        Next
    End Sub

    ''' <summary>
    ''' Adds HTML as it is; with LineBreaks its line ends become breaks, as plain text needs.
    ''' </summary>
    Public Sub AddText(ByVal Text As String, ByVal LineBreaks As Boolean)
        If LineBreaks Then Text = Text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, "<br />" & vbCrLf)
        Body.Append(Text)
    End Sub

    ''' <summary>
    ''' Adds the picture File from Folder, no wider than the table width, centred where Centered is
    ''' set. Nothing is added when there is no such file.
    ''' </summary>
    Public Sub AddImage(ByVal Folder As String, ByVal FileName As String, Optional ByVal Centered As Boolean = True)
        Try
            If FileName = "" Then Exit Sub
            Dim FullName As String = Path.Combine(Folder, FileName)
            If Not File.Exists(FullName) Then Exit Sub
            Dim Img As String = "<img src='" & New Uri(Path.GetFullPath(FullName)).AbsoluteUri & "' style='max-width: " & TableWidth & "px' alt='" & Net.WebUtility.HtmlEncode(FileName) & "' />"
            Add(If(Centered, "<center>" & Img & "</center>", Img))
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub PageBreak()
        Add(PageBreakCode)
    End Sub

    Public Sub SetTableBorder(ByVal Border As Integer)
        mvarBorder = Border
    End Sub

    Public Sub SetTableWidth(ByVal Pixels As Integer)
        mvarWidth = CStr(Pixels)
    End Sub

    Public Sub SetTablePercentWidth(ByVal Percent As Integer)
        mvarWidth = Percent & "%"
    End Sub

    Public Sub OpenTable(ByVal Attributes As String)
        Add("<table border='" & mvarBorder & "' width='" & mvarWidth & "' align='center' " & Attributes & ">")
    End Sub

    Public Sub CloseTable()
        Add("</table>")
    End Sub

    Public Sub OpenRow(Optional ByVal Attributes As String = "")
        Add("<tr " & Attributes & ">")
    End Sub

    Public Sub CloseRow()
        Add("</tr>")
    End Sub

    Public Sub OpenCell(ByVal Attributes As String)
        Add("<td " & Attributes & ">")
    End Sub

    Public Sub CloseCell()
        Add("</td>")
    End Sub

    Public Sub AddCell(ByVal Value As Object, Optional ByVal Attributes As String = "")
        Add("<td " & Attributes & ">" & CStr(Value) & "</td>")
    End Sub

    Public Sub AddGreyCell(ByVal Value As String, ByVal Attributes As String)
        AddCell(Value, "bgcolor='#e0e0e0' " & Attributes)
    End Sub

    ''' <summary>
    ''' Ends the page with a rule and a line naming the program and the time of printing.
    ''' </summary>
    Public Sub AddFooter(ByVal Text As String)
        Add("<hr /><p class='footer'>" & Text & " - " & Now.ToString("g") & "</p>")
    End Sub

    Public Function Bold(ByVal Text As String) As String
        Return "<b>" & Text & "</b>"
    End Function

    Public Function Italic(ByVal Text As String) As String
        Return "<i>" & Text & "</i>"
    End Function

    Public Function Center(ByVal Text As String) As String
        Return "<center>" & Text & "</center>"
    End Function

    Public Function H2(ByVal Text As String) As String
        Return "<h2>" & Text & "</h2>"
    End Function

    Public Function FontColour(ByVal Text As String, ByVal Colour As Color) As String
        Return "<font color='" & ColorTranslator.ToHtml(Color.FromArgb(Colour.ToArgb)) & "'>" & Text & "</font>"
    End Function

    ''' <summary>
    ''' Writes the page to Reports\(title).html in the temporary folder and opens it in the report
    ''' window.
    ''' </summary>
    Public Sub Show()
        Try
            Dim Name As String = If(mvarTitle.Trim = "", "Report", mvarTitle.Trim)
            For Each c As Char In Path.GetInvalidFileNameChars
                Name = Name.Replace(c, "_"c)
            Next
            Dim FileName As String = Path.Combine(Path.GetTempPath, "Reports", Name & ".html")
            Directory.CreateDirectory(Path.GetDirectoryName(FileName))
            File.WriteAllText(FileName, ReportContent)
            Dim Frm As New frmReport(cLog, mvarTitle, ReportContent, FileName, CInt(cSettings.sGet("ReportWidth", 790)))
            Frm.Show()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub Add(ByVal Html As String)
        Body.Append(Html).Append(vbCrLf)
    End Sub
End Class
