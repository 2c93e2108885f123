Option Explicit On
Imports System.Windows.Forms

#Region "clsPreserveHTM"
Public Class clsPreserveHTM

    ''' <summary>
    ''' Item n holds the text that placeholder n replaced, so RestoreHtml depends on this 1-based
    ''' order.
    ''' </summary>
    Public colHtml As New Collection

    'look for any HTM markers in the text,
    'copy any HTM found into a collection,
    'and replace them with [h!n!] where n is the index of the collection item
    Public Sub PreserveHtml(ByRef RTF As String)
        Dim cfColor As RichTextBox
        Dim BeginLoc As Integer, EndLoc As Integer
        Dim idx As Integer, s As String

        ' Cleared on every call, so RestoreHtml only restores markers from the most recent
        ' PreserveHtml.
        colHtml.Clear()

        'make a richtextbox
        cfColor = New RichTextBox
        Try
            'load it with the text
            cfColor.Rtf = RTF
        Catch ex As Exception
            ' Text that is not valid RTF is loaded as plain text, and it is still returned as RTF
            ' at the end.
            cfColor.Text = RTF
        End Try

        idx = 0      'start at the top

        BeginLoc = cfColor.Find("<HTM ")
        Do Until BeginLoc = -1
            EndLoc = cfColor.Find(" /HTM>")
            If EndLoc <= BeginLoc Then Exit Do
            ' The length includes the 6 characters of " /HTM>". For "<HTM x /HTM>", Begin is 0,
            ' End is 6 and the length is 12.
            cfColor.Select(BeginLoc, EndLoc - BeginLoc + 6)
            s = cfColor.SelectedText
            If s <> "" Then
                idx = idx + 1
                ' Drops "<HTM" and "/HTM>", then trims, so "<HTM x /HTM>" becomes "x".
                s = Mid(s, 5)
                s = Left(s, Len(s) - 5)
                s = s.Trim
                colHtml.Add(s)
                cfColor.SelectedText = "[[h!" & idx & "!]]"
            End If
            ' Searching again from the top finds the next marker because the previous one was just
            ' replaced.
            BeginLoc = cfColor.Find("<HTM ")
        Loop

        RTF = cfColor.Rtf
        cfColor.Dispose()
    End Sub

    Public Sub RestoreHtml(ByRef RTF As String)
        Dim s As String
        Dim idx As Integer

        For idx = 1 To colHtml.Count
            s = colHtml.Item(idx)
            RTF = Replace(RTF, "[[h!" & idx & "!]]", s)
        Next
    End Sub


End Class
#End Region
