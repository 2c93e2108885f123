' Writes the whole project to a plain-text file. It asks for a file name, then whether to include
' summaries and unused chapters and scenes. It writes a fixed block of formatting instructions,
' then the text from ExportAsText, and opens the project folder. If an error occurs, DiscardOutput
' closes the stream and deletes the partial file.
Imports SJVars

Public Class clsExportToText

    Public Sub ExportToText(cProject As yW5Lib.clsProject)
        ' Errors jump to L0, which logs them and discards the output file.
        On Error GoTo L0
        Dim Arr As Collection
        Dim Filename As String
        Dim boolSaveSummaries As Boolean = False
        Dim boolSaveUnused As Boolean = False
        Dim StrmFile As System.IO.StreamWriter

        Dim intAns As Integer
        Arr = New Collection
        Filename = clsShared.cFileSel.GetOutputFilename("Specify a .TXT file to export to", cProject.ProjectPath(), "Exported Project.txt", "*.txt", Not clsShared.cSettings.sGet("OverwriteExport", False))
        If Filename = "" Then Exit Sub

        intAns = clsShared.cLang.TransMsgBox("Save summaries to file as well?", MsgBoxStyle.YesNo)
        If intAns = MsgBoxResult.Yes Then
            boolSaveSummaries = True
        Else
            boolSaveSummaries = False
        End If

        intAns = clsShared.cLang.TransMsgBox("Include unused chapters and scenes?", MsgBoxStyle.YesNo)
        If intAns = MsgBoxResult.Yes Then
            boolSaveUnused = True
        Else
            boolSaveUnused = False
        End If

        StrmFile = clsShared.cFile.OpenOutputStream(Filename)
        ' A stream that could not be opened ends the export with no file written.
        If StrmFile Is Nothing Then Exit Sub
        StrmFile.WriteLine("   Formatting instructions (delete these lines)")
        StrmFile.WriteLine("--------------------------------------------------")
        StrmFile.WriteLine("Replace [PB] with ^m")
        StrmFile.WriteLine("Replace <center> with center formatting")
        StrmFile.WriteLine("Autoformat to convert *bold* and _italic_ text (e.g. chapter headings)")
        StrmFile.WriteLine("--------------------------------------------------")
        StrmFile.WriteLine("")
        StrmFile.WriteLine("")
        StrmFile.WriteLine("")

        StrmFile.WriteLine(cProject.ExportAsText(boolSaveSummaries, boolSaveUnused))

        StrmFile.Close()
        ' Clearing the stream after a successful close means a later error reaches DiscardOutput
        ' with Nothing, so the finished file is kept.
        StrmFile = Nothing

        Call clsShared.cFile.RunFile(cProject.ProjectPath())

        Exit Sub
L0:

        clsShared.cLog.AddAction(Err.Number & " " & Err.Description & " in CombineFiles", "", "")

        DiscardOutput(StrmFile, Filename)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Closing may fail on a stream that is already broken; the file is erased either way.
    ''' </summary>
    Private Sub DiscardOutput(StrmFile As System.IO.StreamWriter, Filename As String)
        If StrmFile Is Nothing Then Exit Sub
        Try
            StrmFile.Close()
        Catch
        End Try
        clsShared.cFile.EraseFile(Filename)
    End Sub

End Class
