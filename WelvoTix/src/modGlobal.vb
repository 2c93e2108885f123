''' <summary>
''' Holds shared protocol markers; clsSocket uses ErrorString to spot single-line error replies.
''' </summary>
Public Module modGlobal

    Public Const ErrorString As String = "+ERROR"
    Public Const OKString As String = "+OK"
    Public Const FileListFullString As String = "FILELISTFULL"
    Public Const FileListString As String = "FILELIST"
    Public Const CountString As String = "COUNT"
End Module
